' Holds one detail template record as a plain data object behind Interfaces.IDetailTemplate, with
' every property except Attributes filled by the constructor.
Imports System.Runtime.CompilerServices

Namespace Global.Eltavex.OrderEntry.Services.Models
Public Class DetailTemplate
    Implements Interfaces.IDetailTemplate

    Public Property CatalogID As Guid Implements Interfaces.IDetailTemplate.CatalogID
    Public Property Entity As String Implements Interfaces.IDetailTemplate.Entity
    Public Property Name As String Implements Interfaces.IDetailTemplate.Name
    Public Property TemplateID As Guid Implements Interfaces.IDetailTemplate.TemplateID
    Public Property UserID As String Implements Interfaces.IDetailTemplate.UserID
    Public Property ProductLine As Integer Implements Interfaces.IDetailTemplate.ProductLine
    Public Property ProductCategory As Integer Implements Interfaces.IDetailTemplate.ProductCategory
    Public Property Generic As String Implements Interfaces.IDetailTemplate.Generic
    ''' <summary>
    ''' The constructor does not set this, so it stays Nothing until a caller assigns a list.
    ''' </summary>
    Public Property Attributes As List(Of Interfaces.Container.IAttribute) Implements Interfaces.IDetailTemplate.Attributes

    ''' <summary>
    ''' Arguments are positional and their order differs from the property order: the third becomes
    ''' TemplateID, the fourth UserID and the fifth Name, so swapping the two Guids or the two name
    ''' strings still compiles.
    ''' </summary>
    Public Sub New(ByVal catalogID As Guid, ByVal entity As String, ByVal templateIdentifier As Guid, ByVal userName As String, templateName As String,
                   productLine As Integer, ByVal productCategory As Integer, generic As String)
        Me.CatalogID = catalogID
        Me.Entity = entity
        Me.Name = templateName
        Me.UserID = userName
        Me.ProductCategory = productCategory
        Me.ProductLine = productLine
        Me.TemplateID = templateIdentifier
        Me.Generic = generic
    End Sub
End Class
End Namespace
