' Holds a serializable order status record with lead time, status code and stock number, all kept
' as strings. Clone returns a shallow copy through IOrderData or ICloneable.
Option Strict On
Option Explicit On

Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models

    <Serializable()> _
    Public Class OrderData
        Implements IOrderData, ICloneable

        Public Property LeadTime() As String Implements Interfaces.Container.IOrderData.LeadTime
        Public Property StatusCode() As String Implements Interfaces.Container.IOrderData.StatusCode
        Public Property StockNumber() As String Implements Interfaces.Container.IOrderData.StockNumber

        Friend Function Clone() As Interfaces.Container.IOrderData Implements Interfaces.Container.IOrderData.Clone
            ' MyBase.MemberwiseClone returns an OrderData, so DirectCast to IOrderData succeeds.
            ' With only string properties, the copy shares no mutable state with the source.
            Return DirectCast(MyBase.MemberwiseClone(), IOrderData)
        End Function

        #Region "Implements ICloneable"

        Private Function Clone1() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        #End Region
    End Class
End Namespace
