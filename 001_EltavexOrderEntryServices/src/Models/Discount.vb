' Holds a serializable discount record: an identifier, an entity string, consumer and type enums,
' a decimal value and a catalog Guid. Cloning yields a copy that has the same settings under a new
' identity.
Option Strict On
Option Explicit On

Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
    <Serializable()> _
    Public Class Discount
        Implements IDiscount, ICloneable

        Public Property DiscountID() As Guid Implements Interfaces.Container.IDiscount.DiscountID
        Public Property Entity() As String Implements Interfaces.Container.IDiscount.Entity
        Public Property Consumer() As Enums.DiscountConsumers Implements Interfaces.Container.IDiscount.Consumer
        Public Property Type() As Enums.DiscountTypes Implements Interfaces.Container.IDiscount.Type
        Public Property Value() As Decimal Implements Interfaces.Container.IDiscount.Value
        Public Property CatalogID() As Guid Implements Interfaces.Container.IDiscount.CatalogID

        ''' <summary>
        ''' This is a shallow copy that keeps Entity, Consumer, Type, Value and CatalogID from the
        ''' source.
        ''' </summary>
        Friend Function Clone() As Interfaces.Container.IDiscount Implements Interfaces.Container.IDiscount.Clone
            Dim ret As Discount = CType(Me.MemberwiseClone(), Discount)
            ' Without a fresh Guid the copy would share the original's DiscountID, and the two
            ' records could not be told apart by identifier.
            ret.DiscountID = System.Guid.NewGuid
            Return ret
        End Function

        #Region "Implements ICloneable"

        Private Function Clone1() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        #End Region

    End Class
End Namespace
