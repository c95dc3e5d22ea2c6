' Holds the settings of one sales location and hands them out through the IEntity interface. The
' constructor takes 33 positional arguments and copies each one into a private field of the same
' name. Each field is read back by exactly one read-only property, and each of those properties
' implements the matching IEntity member. No member of the class assigns a field after
' construction, so a built instance does not change while other code holds it. Being Friend, the
' class can be created only inside its own assembly; code elsewhere reaches it through IEntity.
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' Immutable view of one sales location. Every field is set once in the constructor and exposed
''' read-only. When built by EntityCollection, the host and SFTP values arrive already
''' decrypted, and the host paths use forward slashes with no trailing slash.
''' </summary>
Friend Class Entity
    Implements Interfaces.CatalogManager.IEntity

#Region " Private Variables "

    ''' <summary>
    ''' These fields are plain Private rather than ReadOnly, so the class stays unchanging only
    ''' while the constructor is the sole place that assigns them; a new method or setter that
    ''' writes a field would break that.
    ''' </summary>
    Private m_addDescPrefix As Boolean
    Private m_address1 As String
    Private m_address2 As String
    Private m_city As String
    Private m_convertTo As String
    Private m_country As String
    Private m_description As String
    Private m_entityID As String
    ''' <summary>
    ''' Two connection sets sit side by side: these host fields and the SFTP fields below. Nothing
    ''' in the class links or checks one set against the other, so either may be filled or left
    ''' empty on its own.
    ''' </summary>
    Private m_hostIP As String
    Private m_hostOrderStatusPath As String
    Private m_hostPassword As String
    Private m_hostPath As String
    Private m_hostUserID As String
    Private m_isEnabled As Boolean
    Private m_salesSupportEMail As String
    Private m_salesSupportFax As String
    Private m_salesSupportPhone As String
    Private m_state As String
    Private m_whsCode As String
    Private m_zip As String
    Private m_generateSystemDescription As Boolean
    Private m_padAttributeString As Boolean
    ''' <summary>
    ''' SweepTypes is named without its namespace thanks to the Imports line; this field keeps
    ''' whatever value the constructor received, with no check that it matches a named member of the
    ''' enum.
    ''' </summary>
    Private m_sweepType As SweepTypes
    Private m_sweepAfterEndProcessing As Boolean
    Private m_assignDefault As Boolean
    Private m_useSystemBookcodes As Boolean
    Private m_useTwoPassPricing As Boolean
    Private m_SFTPHostKey As String
    Private m_SFTPHostIP As String
    Private m_SFTPUserName As String
    Private m_SFTPPassword As String
    ''' <summary>
    ''' Declared after m_SFTPHostPath, although the constructor takes the order status path first,
    ''' so field order is no guide to argument order.
    ''' </summary>
    Private m_SFTPHostPath As String
    Private m_SFTPOrderStatusPath As String

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Each property only returns its backing field, so reading it has no side effects. The
    ''' Implements clause, not the property name, binds it to IEntity, so renaming a property here
    ''' leaves callers that go through IEntity unaffected.
    ''' </summary>
    Public ReadOnly Property AddDescPrefix() As Boolean Implements Interfaces.CatalogManager.IEntity.AddDescPrefix
        Get
            Return m_addDescPrefix
        End Get
    End Property

    Public ReadOnly Property Address1() As String Implements Interfaces.CatalogManager.IEntity.Address1
        Get
            Return m_address1
        End Get
    End Property

    Public ReadOnly Property Address2() As String Implements Interfaces.CatalogManager.IEntity.Address2
        Get
            Return m_address2
        End Get
    End Property

    Public ReadOnly Property AssignDefault() As Boolean Implements Interfaces.CatalogManager.IEntity.AssignDefault
        Get
            Return m_assignDefault
        End Get
    End Property

    Public ReadOnly Property City() As String Implements Interfaces.CatalogManager.IEntity.City
        Get
            Return m_city
        End Get
    End Property

    Public ReadOnly Property ConvertTo() As String Implements Interfaces.CatalogManager.IEntity.ConvertTo
        Get
            Return m_convertTo
        End Get
    End Property

    Public ReadOnly Property Country() As String Implements Interfaces.CatalogManager.IEntity.Country
        Get
            Return m_country
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements Interfaces.CatalogManager.IEntity.Description
        Get
            Return m_description
        End Get
    End Property

    ''' <summary>
    ''' EntityID is stored as given, so nothing here makes it unique or non-empty; code that keys
    ''' locations by it depends on whoever builds the instance.
    ''' </summary>
    Public ReadOnly Property EntityID() As String Implements Interfaces.CatalogManager.IEntity.EntityID
        Get
            Return m_entityID
        End Get
    End Property

    Public ReadOnly Property GenerateSystemDescription() As Boolean Implements Interfaces.CatalogManager.IEntity.GenerateSystemDescription
        Get
            Return m_generateSystemDescription
        End Get
    End Property

    ''' <summary>
    ''' HostIP and SFTPHostIP come from separate constructor arguments; neither property falls back
    ''' to the other when its own value is empty.
    ''' </summary>
    Public ReadOnly Property HostIP() As String Implements Interfaces.CatalogManager.IEntity.HostIP
        Get
            Return m_hostIP
        End Get
    End Property

    Public ReadOnly Property HostOrderStatusPath() As String Implements Interfaces.CatalogManager.IEntity.HostOrderStatusPath
        Get
            Return m_hostOrderStatusPath
        End Get
    End Property

    ''' <summary>
    ''' Holds the credential as plain text after loading, so it should not be written to logs.
    ''' </summary>
    Public ReadOnly Property HostPassword() As String Implements Interfaces.CatalogManager.IEntity.HostPassword
        Get
            Return m_hostPassword
        End Get
    End Property

    Public ReadOnly Property HostPath() As String Implements Interfaces.CatalogManager.IEntity.HostPath
        Get
            Return m_hostPath
        End Get
    End Property

    Public ReadOnly Property HostUserID() As String Implements Interfaces.CatalogManager.IEntity.HostUserID
        Get
            Return m_hostUserID
        End Get
    End Property

    ''' <summary>
    ''' IsEnabled is only reported here; the class behaves no differently when it is False, so any
    ''' skipping of disabled locations happens in the code that reads it.
    ''' </summary>
    Public ReadOnly Property IsEnabled() As Boolean Implements Interfaces.CatalogManager.IEntity.IsEnabled
        Get
            Return m_isEnabled
        End Get
    End Property

    Public ReadOnly Property PadAttributeString() As Boolean Implements Interfaces.CatalogManager.IEntity.PadAttributeString
        Get
            Return m_padAttributeString
        End Get
    End Property

    Public ReadOnly Property SalesSupportEMail() As String Implements Interfaces.CatalogManager.IEntity.SalesSupportEMail
        Get
            Return m_salesSupportEMail
        End Get
    End Property

    Public ReadOnly Property SalesSupportFax() As String Implements Interfaces.CatalogManager.IEntity.SalesSupportFax
        Get
            Return m_salesSupportFax
        End Get
    End Property

    Public ReadOnly Property SalesSupportPhone() As String Implements Interfaces.CatalogManager.IEntity.SalesSupportPhone
        Get
            Return m_salesSupportPhone
        End Get
    End Property

    Public ReadOnly Property State() As String Implements Interfaces.CatalogManager.IEntity.State
        Get
            Return m_state
        End Get
    End Property

    Public ReadOnly Property SweepAfterEndProcessing() As Boolean Implements Interfaces.CatalogManager.IEntity.SweepAfterEndProcessing
        Get
            Return m_sweepAfterEndProcessing
        End Get
    End Property

    Public ReadOnly Property SweepType() As SweepTypes Implements Interfaces.CatalogManager.IEntity.SweepType
        Get
            Return m_sweepType
        End Get
    End Property

    Public ReadOnly Property UseSystemBookcodes() As Boolean Implements Interfaces.CatalogManager.IEntity.UseSystemBookcodes
        Get
            Return m_useSystemBookcodes
        End Get
    End Property

    Public ReadOnly Property UseTwoPassPricing() As Boolean Implements Interfaces.CatalogManager.IEntity.UseTwoPassPricing
        Get
            Return m_useTwoPassPricing
        End Get
    End Property

    Public ReadOnly Property WhsCode() As String Implements Interfaces.CatalogManager.IEntity.WhsCode
        Get
            Return m_whsCode
        End Get
    End Property

    Public ReadOnly Property Zip() As String Implements Interfaces.CatalogManager.IEntity.Zip
        Get
            Return m_zip
        End Get
    End Property

    ''' <summary>
    ''' The host key is held as a plain string like the other SFTP values; this class neither parses
    ''' it nor compares it with anything.
    ''' </summary>
    Public ReadOnly Property SFTPHostKey() As String Implements Interfaces.CatalogManager.IEntity.SFTPHostKey
        Get
            Return m_SFTPHostKey
        End Get
    End Property

    Public ReadOnly Property SFTPHostIP() As String Implements Interfaces.CatalogManager.IEntity.SFTPHostIP
        Get
            Return m_SFTPHostIP
        End Get
    End Property

    ''' <summary>
    ''' Backed by m_SFTPUserName, which is filled from the sftpUserName constructor argument.
    ''' </summary>
    Public ReadOnly Property SFTPHostUserName() As String Implements Interfaces.CatalogManager.IEntity.SFTPHostUserName
        Get
            Return m_SFTPUserName
        End Get
    End Property

    ''' <summary>
    ''' Plain text after loading, like HostPassword.
    ''' </summary>
    Public ReadOnly Property SFTPHostPassword() As String Implements Interfaces.CatalogManager.IEntity.SFTPHostPassword
        Get
            Return m_SFTPPassword
        End Get
    End Property

    Public ReadOnly Property SFTPOrderStatusPath() As String Implements Interfaces.CatalogManager.IEntity.SFTPOrderStatusPath
        Get
            Return m_SFTPOrderStatusPath
        End Get
    End Property

    ''' <summary>
    ''' Forward slashes and no trailing slash once loaded through EntityCollection.
    ''' </summary>
    Public ReadOnly Property SFTPHostPath() As String Implements Interfaces.CatalogManager.IEntity.SFTPHostPath
        Get
            Return m_SFTPHostPath
        End Get
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Arguments are positional and many share a type, so a swapped pair compiles silently.
    ''' Callers must keep this exact order, including sftpOrderStatusPath before sftpHostPath.
    ''' The source names differ from the parameter names: ConvertToEntityId feeds convertTo,
    ''' WarehouseCode feeds whsCode, PostalCode feeds zip and AddDescriptionPrefix feeds
    ''' addDescPrefix.
    ''' </summary>
    Public Sub New(ByVal addDescPrefix As Boolean, _
                    ByVal address1 As String, _
                    ByVal address2 As String, _
                    ByVal city As String, _
                    ByVal convertTo As String, _
                    ByVal country As String, _
                    ByVal description As String, _
                    ByVal entityID As String, _
                    ByVal hostIP As String, _
                    ByVal hostOrderStatusPath As String, _
                    ByVal hostPassword As String, _
                    ByVal hostPath As String, _
                    ByVal hostUserID As String, _
                    ByVal isEnabled As Boolean, _
                    ByVal salesSupportEMail As String, _
                    ByVal salesSupportFax As String, _
                    ByVal salesSupportPhone As String, _
                    ByVal state As String, _
                    ByVal whsCode As String, _
                    ByVal zip As String, _
                    ByVal generateSystemDescription As Boolean, _
                    ByVal padAttributeString As Boolean, _
                    ByVal sweepType As SweepTypes, _
                    ByVal sweepAfterEndProcessing As Boolean, _
                    ByVal assignDefault As Boolean, _
                    ByVal useSystemBookcodes As Boolean, _
                    ByVal useTwoPassPricing As Boolean, _
                    ByVal sftpHostKey As String, _
                    ByVal sftpHostIP As String, _
                    ByVal sftpUserName As String, _
                    ByVal sftpPassword As String, _
                    ByVal sftpOrderStatusPath As String, _
                    ByVal sftpHostPath As String)

        ' The body is a straight one-to-one copy in parameter order: each of the 33 parameters
        ' lands in the field of the same name, so the 23rd argument, sweepType, goes to
        ' m_sweepType. Adding a setting therefore means adding a field, a parameter, an assignment
        ' and an Implements property together.
        m_addDescPrefix = addDescPrefix
        m_address1 = address1
        m_address2 = address2
        m_city = city
        m_convertTo = convertTo
        m_country = country
        m_description = description
        m_entityID = entityID
        m_hostIP = hostIP
        m_hostOrderStatusPath = hostOrderStatusPath
        m_hostPassword = hostPassword
        ' hostPath is kept exactly as passed; no slash is added or removed here, so a path from
        ' any other caller keeps whatever separators it arrived with.
        m_hostPath = hostPath
        m_hostUserID = hostUserID
        m_isEnabled = isEnabled
        m_salesSupportEMail = salesSupportEMail
        m_salesSupportFax = salesSupportFax
        m_salesSupportPhone = salesSupportPhone
        m_state = state
        m_whsCode = whsCode
        m_zip = zip
        m_generateSystemDescription = generateSystemDescription
        m_padAttributeString = padAttributeString
        ' An enum is a value type, so sweepType is never Nothing; a Nothing argument arrives as
        ' the enum's zero value, and the Boolean arguments likewise turn Nothing into False.
        m_sweepType = sweepType
        m_sweepAfterEndProcessing = sweepAfterEndProcessing
        m_assignDefault = assignDefault
        m_useSystemBookcodes = useSystemBookcodes
        m_useTwoPassPricing = useTwoPassPricing
        ' Values are stored as given, with no trimming or null checks, so a Nothing argument
        ' is returned as Nothing by its property.
        m_SFTPHostKey = sftpHostKey
        m_SFTPHostIP = sftpHostIP
        m_SFTPUserName = sftpUserName
        m_SFTPPassword = sftpPassword
        ' These two are assigned in parameter order, the reverse of their field order; a caller
        ' that listed the SFTP arguments by field order would put the host path into
        ' SFTPOrderStatusPath and the status path into SFTPHostPath.
        m_SFTPOrderStatusPath = sftpOrderStatusPath
        m_SFTPHostPath = sftpHostPath

    End Sub

#End Region

End Class
