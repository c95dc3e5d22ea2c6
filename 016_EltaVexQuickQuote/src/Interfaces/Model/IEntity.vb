' Read-only contract for an entity record that bundles its identity, postal address, sales support
' contacts, two sets of remote host connection settings and a group of Boolean processing
' switches; it has only getters, so callers can read these values but cannot change them through
' this interface.
Namespace Interfaces.Model
    ''' <summary>
    ''' Model-side entity. CatalogManager.IEntity has the same name, so qualify the namespace
    ''' wherever both namespaces are imported.
    ''' </summary>
    Public Interface IEntity

#Region "Properties"

        ''' <summary>
        ''' EntityId is a string key, unlike the integer SequenceNumber that follows.
        ''' </summary>
        ReadOnly Property EntityId() As String
        ''' <summary>
        ''' CatalogManager.IEntity has no SequenceNumber.
        ''' </summary>
        ReadOnly Property SequenceNumber() As Integer
        ReadOnly Property Description() As String
        ReadOnly Property Address1() As String
        ReadOnly Property Address2() As String
        ReadOnly Property City() As String
        ReadOnly Property State() As String
        ReadOnly Property Country() As String
        ReadOnly Property PostalCode() As String
        ReadOnly Property SalesSupportPhone() As String
        ReadOnly Property SalesSupportEmail() As String
        ReadOnly Property SalesSupportFax() As String
        ''' <summary>
        ''' The Host members form one connection set with its own user, password and paths, kept
        ''' apart from the SFTP members below.
        ''' </summary>
        ReadOnly Property HostIp() As String
        ReadOnly Property HostPath() As String
        ReadOnly Property HostUserId() As String
        ReadOnly Property HostPassword() As String
        ReadOnly Property HostOrderStatusPath() As String
        ''' <summary>
        ''' CatalogManager.IEntity uses the names WhsCode, AddDescPrefix and Zip for WarehouseCode,
        ''' AddDescriptionPrefix and PostalCode.
        ''' </summary>
        ReadOnly Property WarehouseCode As String
        ''' <summary>
        ''' Each of these Boolean members exposes a single on or off setting per entity.
        ''' </summary>
        ReadOnly Property AddDescriptionPrefix As Boolean
        ReadOnly Property IsEnabled As Boolean
        ReadOnly Property ConvertToEntityId() As String
        ReadOnly Property GenerateSystemDescription As Boolean
        ReadOnly Property PadAttributeString As Boolean
        ReadOnly Property SweepAfterEndProcessing As Boolean
        ''' <summary>
        ''' SweepType is typed as SweepTypes, while SweepFlag below is a separate string.
        ''' </summary>
        ReadOnly Property SweepType As SweepTypes
        ReadOnly Property AssignDefault() As Boolean
        ReadOnly Property UseSystemBookcodes() As Boolean
        ReadOnly Property UseTwoPassPricing() As Boolean

        ReadOnly Property SweepFlag() As String
#End Region

        ''' <summary>
        ''' The SFTP group adds SFTPHostKey, which the Host group lacks.
        ''' </summary>
        ReadOnly Property SFTPHostIP As String
        ReadOnly Property SFTPHostUserName As String
        ReadOnly Property SFTPHostPassword As String
        ReadOnly Property SFTPOrderStatusPath As String
        ReadOnly Property SFTPHostPath As String
        ReadOnly Property SFTPHostKey As String

    End Interface

End Namespace
