' Carries a flat summary of one order line as plain auto-properties, with no logic and no
' defaults: identifiers, descriptions, location, base and extended list and net prices, and
' errors. Because the class is marked Serializable, binary serialization works only if every value
' stored in it can also be serialized, and that includes the IError objects in Errors.
Imports System.Collections.Generic
Imports Eltavex.OrderEntry.Services.Interfaces

Namespace Global.Eltavex.OrderEntry.Services.Models
<Serializable()>
Public Class DetailHeader
    Implements IDetailHeader
    ''' <summary>
    ''' The empty constructor sets nothing, so strings and Errors start as Nothing, numeric
    ''' properties start at zero and Guid properties start as Guid.Empty.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Property Active As Boolean Implements IDetailHeader.Active
    Public Property BaseListPrice As Decimal Implements IDetailHeader.BaseListPrice
    Public Property BaseNetPrice As Decimal Implements IDetailHeader.BaseNetPrice
    Public Property BookCode As String Implements IDetailHeader.BookCode
    Public Property CatalogId As Guid Implements IDetailHeader.CatalogId
    Public Property DetailNumber As String Implements IDetailHeader.DetailNumber
    Public Property ExtListPrice As Decimal Implements IDetailHeader.ExtListPrice
    Public Property ExtNetPrice As Decimal Implements IDetailHeader.ExtNetPrice
    Public Property [Generic] As String Implements IDetailHeader.Generic
    Public Property GenericCode As String Implements IDetailHeader.GenericCode
    Public Property ItemNumber As String Implements IDetailHeader.ItemNumber
    Public Property LineNumber As Integer Implements IDetailHeader.LineNumber
    Public Property LinkId As Guid Implements IDetailHeader.LinkId
    Public Property Location As String Implements IDetailHeader.Location
    Public Property LongDescription As String Implements IDetailHeader.LongDescription
    ''' <summary>
    ''' Quantity is Single here but Decimal on Detail, so a fractional quantity copied from Detail
    ''' can lose precision.
    ''' </summary>
    Public Property Quantity As Single Implements IDetailHeader.Quantity
    Public Property ShortDescription As String Implements IDetailHeader.ShortDescription
    Public Property Entity As String Implements IDetailHeader.Entity
    Public Property PriceVersion As String Implements IDetailHeader.PriceVersion
    Public Property UnitLocation As String Implements IDetailHeader.UnitLocation
    Public Property DrawingNumber As String Implements IDetailHeader.DrawingNumber
    Public Property ProductLine As Integer Implements IDetailHeader.ProductLine
    Public Property ProductCategory As Integer Implements IDetailHeader.ProductCategory
    ''' <summary>
    ''' Unlike on Detail, Errors gets no default list, so callers must assign one before adding to
    ''' it.
    ''' </summary>
    Public Property Errors As List(Of IError) Implements IDetailHeader.Errors
End Class
End Namespace
