' Holds one favorite item's catalog, pricing, sizing and mulling data and links it to child
' favorites, forming a tree through Children. Children is created on first read, so callers can
' add to it without a null check. Clone copies every field of the item and then rebuilds the child
' list by cloning each child in turn. The whole subtree is duplicated, while the other list
' properties stay shared with the source.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
'''<summary>
''' Represents Favorite Item Information.
'''</summary>

Public Class Favorite
    Implements Interfaces.IFavorite
    Implements ICloneable

#Region "Linked Items"

    ''' <summary>
    ''' Backing list for Children; it stays Nothing until the getter first runs or a caller assigns
    ''' a list.
    ''' </summary>
    Private m_children As List(Of Interfaces.IFavorite)

    Public Property CatalogId() As Guid Implements Interfaces.IFavorite.CatalogId
    Public Property ChargeCustomerNumber() As String Implements Interfaces.IFavorite.ChargeCustomerNumber

    ''' <summary>
    ''' The getter never returns Nothing: assigning Nothing only clears the field, and the next read
    ''' puts a fresh empty list in its place. Reading Children therefore changes the state of an
    ''' object that had no list.
    ''' </summary>
    Public Property Children() As List(Of Interfaces.IFavorite) Implements Interfaces.IFavorite.Children
        Get
            If Me.m_children Is Nothing Then Me.m_children = New List(Of Interfaces.IFavorite)
            Return Me.m_children
        End Get

        Set(ByVal value As List(Of Interfaces.IFavorite))
            Me.m_children = value
        End Set

    End Property

    ''' <summary>
    ''' Attributes and PrintDescriptions are not created on first read, so they stay Nothing until
    ''' set. Clone copies only their references, so the clone and its source share one list.
    ''' </summary>
    Public Property Attributes() As List(Of Interfaces.Container.IAttribute) Implements Interfaces.IFavorite.Attributes
    Public Property AttributeString() As String Implements Interfaces.IFavorite.AttributeString
    Public Property Bookcode() As String Implements Interfaces.IFavorite.Bookcode
    Public Property CustomColor() As Integer Implements Interfaces.IFavorite.CustomColor
    Public Property CustomDrawingNumber() As String Implements Interfaces.IFavorite.CustomDrawingNumber
    Public Property CustomDrawingRequired() As Boolean Implements Interfaces.IFavorite.CustomDrawingRequired
    Public Property CustomerNumber() As String Implements Interfaces.IFavorite.CustomerNumber
    Public Property Entity() As String Implements Interfaces.IFavorite.Entity
    Public Property MidevioDbVersion() As String Implements Interfaces.IFavorite.MidevioDbVersion
    Public Property FavoriteId() As Guid Implements Interfaces.IFavorite.FavoriteId
    Public Property FavoriteNumber() As String Implements Interfaces.IFavorite.FavoriteNumber
    Public Property Generic() As String Implements Interfaces.IFavorite.Generic
    Public Property GenericCode() As String Implements Interfaces.IFavorite.GenericCode
    Public Property GenericDescription() As String Implements Interfaces.IFavorite.GenericDescription
    Public Property GenericGroup() As String Implements Interfaces.IFavorite.GenericGroup
    Public Property Height() As Decimal Implements Interfaces.IFavorite.Height
    Public Property InputFlags() As String Implements Interfaces.IFavorite.InputFlags
    Public Property IsAccessory() As Boolean Implements Interfaces.IFavorite.IsAccessory
    Public Property IsJSysDrv() As Boolean Implements Interfaces.IFavorite.IsJSysDrv
    Public Property IsMainline() As Boolean Implements Interfaces.IFavorite.IsMainline
    Public Property IsMull() As Boolean Implements Interfaces.IFavorite.IsMull
    Public Property IsNonJWItem() As Boolean Implements Interfaces.IFavorite.IsNonJWItem
    Public Property ItemNumber() As String Implements Interfaces.IFavorite.ItemNumber
    Public Property Leadtime() As Integer Implements Interfaces.IFavorite.Leadtime
    Public Property LineNumber() As Integer Implements Interfaces.IFavorite.LineNumber
    Public Property ListPrice() As Decimal Implements Interfaces.IFavorite.ListPrice
    Public Property LongDescription() As String Implements Interfaces.IFavorite.LongDescription
    Public Property ModifiedDate() As Date Implements Interfaces.IFavorite.ModifiedDate
    Public Property MullHeight() As Decimal Implements Interfaces.IFavorite.MullHeight
    Public Property MullLinenumber() As String Implements Interfaces.IFavorite.MullLinenumber
    Public Property MullLocation() As String Implements Interfaces.IFavorite.MullLocation
    Public Property MullPattern() As String Implements Interfaces.IFavorite.MullPattern
    Public Property MullWidth() As Decimal Implements Interfaces.IFavorite.MullWidth
    Public Property Name() As String Implements Interfaces.IFavorite.Name
    Public Property ParentId() As Guid Implements Interfaces.IFavorite.ParentId
    Public Property OutputFlags() As String Implements Interfaces.IFavorite.OutputFlags
    Public Property PriceVersion() As String Implements Interfaces.IFavorite.PriceVersion
    Public Property ProcessFlags() As String Implements Interfaces.IFavorite.ProcessFlags
    Public Property PricingGroup() As String Implements Interfaces.IFavorite.PricingGroup
    Public Property PrintSizeLabel() As String Implements Interfaces.IFavorite.PrintSizeLabel
    Public Property PrintSizeDescription1() As String Implements Interfaces.IFavorite.PrintSizeDescription1
    Public Property PrintSizeDescription2() As String Implements Interfaces.IFavorite.PrintSizeDescription2
    Public Property PrintDescriptions() As List(Of String) Implements Interfaces.IFavorite.PrintDescriptions
    Public Property ProductGroupShortDescription() As String Implements Interfaces.IFavorite.ProductGroupShortDescription
    Public Property ResponseString() As String Implements Interfaces.IFavorite.ResponseString
    Public Property SerialNumber() As String Implements Interfaces.IFavorite.SerialNumber
    Public Property ShortDescription() As String Implements Interfaces.IFavorite.ShortDescription
    Public Property UnitOfMeasure() As String Implements Interfaces.IFavorite.UnitOfMeasure
    Public Property UserId() As String Implements Interfaces.IFavorite.UserId
    Public Property Width() As Decimal Implements Interfaces.IFavorite.Width
    Public Property X() As Decimal Implements Interfaces.IFavorite.X
    Public Property Y() As Decimal Implements Interfaces.IFavorite.Y

    ''' <summary>
    ''' Friend access limits direct calls to this assembly, but the method can still be reached from
    ''' elsewhere through IFavorite or ICloneable.
    ''' </summary>
    Friend Function Clone() As Interfaces.IFavorite Implements Interfaces.IFavorite.Clone
        ' MemberwiseClone copies every field shallowly, so at this point the clone's m_children
        ' points at the source's own list.
        Dim cloned As Interfaces.IFavorite = CType(Me.MemberwiseClone(), Interfaces.IFavorite)

        ' Replacing that list with a list of cloned children keeps edits to the clone's tree away
        ' from the source. Each child's Clone recurses, so a tree of one parent, two children and
        ' one grandchild yields four new objects. Reading Me.Children here also creates an empty
        ' list on the source if it had none.
        cloned.Children = (From x In Me.Children Select c = x.Clone()).ToList()

        Return cloned
    End Function


    ''' <summary>
    ''' Explicit ICloneable member that returns the same copy as Clone, with its cloned children,
    ''' typed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
#End Region

End Class
End Namespace
