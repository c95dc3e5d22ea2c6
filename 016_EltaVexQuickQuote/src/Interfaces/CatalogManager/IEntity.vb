' Describes an entity record and a keyed collection of them. IEntity is read-only and groups
' address and sales-support contact fields, flags for descriptions, pricing and sweeping, and two
' parallel sets of host connection settings, one plain and one SFTP. IEntityCollection offers
' lookup by position or string key and membership tests by key or by value.
Namespace Interfaces.CatalogManager
    Public Interface IEntity
        ReadOnly Property AddDescPrefix() As Boolean
        ReadOnly Property Address1() As String
        ReadOnly Property Address2() As String
        ReadOnly Property AssignDefault() As Boolean
        ReadOnly Property City() As String
        ReadOnly Property ConvertTo() As String
        ReadOnly Property Country() As String
        ReadOnly Property Description() As String
        ReadOnly Property EntityID() As String
        ReadOnly Property GenerateSystemDescription() As Boolean
        ReadOnly Property HostIP() As String
        ReadOnly Property HostOrderStatusPath() As String
        ReadOnly Property HostPassword() As String
        ReadOnly Property HostPath() As String
        ReadOnly Property HostUserID() As String
        ReadOnly Property IsEnabled() As Boolean
        ReadOnly Property PadAttributeString() As Boolean
        ReadOnly Property SalesSupportEMail() As String
        ReadOnly Property SalesSupportFax() As String
        ReadOnly Property SalesSupportPhone() As String
        ReadOnly Property State() As String
        ReadOnly Property SweepAfterEndProcessing() As Boolean
        ReadOnly Property SweepType As Model.SweepTypes
        ReadOnly Property UseSystemBookcodes() As Boolean
        ReadOnly Property UseTwoPassPricing() As Boolean
        ReadOnly Property WhsCode() As String
        ReadOnly Property Zip() As String
        ''' <summary>
        ''' The SFTP settings mirror HostIP, HostUserID, HostPassword, HostPath and
        ''' HostOrderStatusPath, and add SFTPHostKey, which has no plain-host counterpart.
        ''' </summary>
        ReadOnly Property SFTPHostIP As String
        ReadOnly Property SFTPHostUserName As String
        ReadOnly Property SFTPHostPassword As String
        ReadOnly Property SFTPOrderStatusPath As String
        ReadOnly Property SFTPHostPath As String
        ReadOnly Property SFTPHostKey As String

    End Interface

    Public Interface IEntityCollection
        Inherits IEnumerable(Of IEntity)

#Region "Properties"
        Default ReadOnly Property Item(ByVal index As Integer) As IEntity
        Default ReadOnly Property Item(ByVal key As String) As IEntity
        ReadOnly Property Count() As Integer

#End Region

#Region "Methods"
        Function ContainsKey(ByVal key As String) As Boolean
        ''' <summary>
        ''' ContainsValue tests for an IEntity instance, while ContainsKey tests the string key.
        ''' </summary>
        Function ContainsValue(ByVal value As IEntity) As Boolean

#End Region
    End Interface

End Namespace
