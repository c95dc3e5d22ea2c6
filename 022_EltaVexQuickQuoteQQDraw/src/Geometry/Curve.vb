Namespace Geometry

    ''' <summary>Represents an oriented directed curve.</summary>
    ''' <remarks>Has a sense of orientation.</remarks>
    Friend MustInherit Class Curve

#Region " Public Methods "

        ''' <summary>Draw the curve on the specified surface</summary>
        Public MustOverride Sub Draw(ByVal surface As Drawing.IDraw)

#End Region

    End Class

    ''' <summary>Represents a collection of sequential curves.</summary>
    ''' <remarks>The trailing point of one curve is the point of origin for the next curve.</remarks>
    Friend NotInheritable Class Curves
        Inherits CollectionBase

#Region " Public Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Nothing entries are added as they are, so Item can return Nothing. A Nothing array
        ''' throws.
        ''' </summary>
        Public Sub New(ByVal curves() As Curve)
            MyBase.New()
            For Each curve As Curve In curves
                InnerList.Add(curve)
            Next
        End Sub

#End Region

#Region " Public Methods "

        Public Function Add(ByVal curve As Curve) As Integer
            Return InnerList.Add(curve)
        End Function

        Public Sub AddRangez(ByVal curves() As Curve)
            InnerList.AddRange(curves)
        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Index must be in 0 to Count-1; anything else throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Curve
            Get
                Return CType(InnerList.Item(index), Curve)
            End Get
        End Property

#End Region

    End Class

End Namespace
