' Holds an item's codes, descriptions, generic grouping, unit of measure and two tax-usage flags
' as plain settable properties, with no validation and no derived values. Both IItemData and
' ICloneable lead to one Clone method. That method makes a shallow copy and gives it a new ID,
' while every other property keeps the source's value. Every property is a string, Boolean or
' Guid, so a copy shares no mutable state with its source.
Option Strict On
Option Explicit On

Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
    <Serializable()> _
    Public Class ItemData
        Implements IItemData, ICloneable

        Public Property AttributeString() As String Implements Interfaces.Container.IItemData.AttributeString
        Public Property BookCode() As String Implements Interfaces.Container.IItemData.BookCode
        Public Property DetailNumber() As String Implements Interfaces.Container.IItemData.DetailNumber
        Public Property Entity() As String Implements Interfaces.Container.IItemData.Entity
        Public Property Generic() As String Implements Interfaces.Container.IItemData.Generic
        Public Property GenericCode() As String Implements Interfaces.Container.IItemData.GenericCode
        Public Property GenericGroup() As String Implements Interfaces.Container.IItemData.GenericGroup
        Public Property GenericDescription() As String Implements Interfaces.Container.IItemData.GenericDescription
        ''' <summary>
        ''' ID is the only property that Clone changes, so code that matches items by ID will see a
        ''' clone as a different item.
        ''' </summary>
        Public Property ID() As Guid Implements Interfaces.Container.IItemData.ID
        Public Property ItemNumber() As String Implements Interfaces.Container.IItemData.ItemNumber
        Public Property ItemType() As String Implements Interfaces.Container.IItemData.ItemType
        Public Property LongDescription() As String Implements Interfaces.Container.IItemData.LongDescription
        Public Property ResponseString() As String Implements Interfaces.Container.IItemData.ResponseString
        Public Property ShortDescription() As String Implements Interfaces.Container.IItemData.ShortDescription
        Public Property UnitOfMeasure() As String Implements Interfaces.Container.IItemData.UnitOfMeasure
        ''' <summary>
        ''' UsesTax1 and UsesTax2 are independent stored flags, and nothing ties UsesTax2 to
        ''' UsesTax1. This differs from AdditionalCharge, where the same idea is worked out from a
        ''' list count.
        ''' </summary>
        Public Property UsesTax1() As Boolean Implements Interfaces.Container.IItemData.UsesTax1
        Public Property UsesTax2() As Boolean Implements Interfaces.Container.IItemData.UsesTax2

        Friend Function Clone() As Interfaces.Container.IItemData Implements Interfaces.Container.IItemData.Clone
            Dim ret As ItemData = CType(Me.MemberwiseClone(), ItemData)
            ' NewGuid is called for each clone, so cloning the same source twice yields two
            ' distinct IDs.
            ret.ID = System.Guid.NewGuid()
            Return ret
        End Function

        #Region "Implements ICloneable"

        ''' <summary>
        ''' Non-generic ICloneable callers get the same re-identified copy as IItemData callers.
        ''' </summary>
        Private Function Clone1() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        #End Region

    End Class
End Namespace
