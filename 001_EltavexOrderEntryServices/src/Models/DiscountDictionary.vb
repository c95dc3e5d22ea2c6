' Maps Guid keys to lists of discounts and can produce a deep copy of itself. Clone builds a new
' dictionary with the same keys and fills it with new lists of per-discount clones. It then wraps
' that dictionary in a fresh DiscountDictionary, so adding or removing entries in the copy's lists
' leaves the original untouched.
Namespace Global.Eltavex.OrderEntry.Services.Models
Public Class DiscountDictionary
    Implements Interfaces.IDiscountDictionary
    Implements ICloneable

    ''' <summary>
    ''' Starts empty, so Clone on a new instance returns an empty copy.
    ''' </summary>
    Private m_dictionary As New Dictionary(Of Guid, List(Of Interfaces.Container.IDiscount))
    Public Property Discounts As Dictionary(Of Guid, List(Of Interfaces.Container.IDiscount)) Implements Interfaces.IDiscountDictionary.Discounts
        Get
            Return m_dictionary
        End Get
        Set(value As Dictionary(Of Guid, List(Of Interfaces.Container.IDiscount)))
            ' Clone reads this field, so it copies whatever dictionary was last assigned.
            m_dictionary = value
        End Set
    End Property

    ''' <summary>
    ''' Friend limits direct calls to the assembly; other code reaches it through
    ''' IDiscountDictionary or ICloneable.
    ''' </summary>
    Friend Function Clone() As Interfaces.IDiscountDictionary Implements Interfaces.IDiscountDictionary.Clone
        Dim clonedDictionary As New Dictionary(Of Guid, List(Of Interfaces.Container.IDiscount))
        Dim clonedDiscountList As List(Of Interfaces.Container.IDiscount)

        For Each kvp As KeyValuePair(Of Guid, List(Of Interfaces.Container.IDiscount)) In m_dictionary
            ' A new list per key is needed; reusing one list would give every key the same
            ' entries.
            clonedDiscountList = New List(Of Interfaces.Container.IDiscount)
            For Each tempDiscount As Interfaces.Container.IDiscount In kvp.Value
                ' How deep the copy goes below this level depends on each IDiscount's own Clone.
                clonedDiscountList.Add(tempDiscount.Clone())
            Next
            clonedDictionary.Add(kvp.Key, clonedDiscountList)
        Next
        Dim clonedDiscounts As New DiscountDictionary
        clonedDiscounts.Discounts = clonedDictionary
        Return clonedDiscounts
    End Function


    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Forwards to the typed Clone so both entry points return the same kind of copy.
        Return Clone()
    End Function
End Class
End Namespace
