' Immutable configuration record for one entity, built from a thirty-four-argument constructor and
' read through IEntity. Besides storing every argument unchanged, the constructor derives one
' extra value, SweepType, from the sweep flag text. Neither value can change afterwards, so the
' two stay consistent. Host and SFTP connection details are kept as plain strings and handed to
' callers on request; nothing here opens a connection.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class Entity
	Implements IEntity

	Private m_entityId As String
	''' <summary>
	''' An Integer with no range check; the class itself does not use it for ordering.
	''' </summary>
	Private m_sequenceNumber As Integer
	Private m_description As String
	Private m_address1 As String
	Private m_address2 As String
	Private m_city As String
	Private m_state As String
	Private m_country As String
	Private m_postalCode As String
	Private m_salesSupportPhone As String
	Private m_salesSupportEmail As String
	Private m_salesSupportFax As String
	''' <summary>
	''' The host connection fields, like the SFTP ones below, are plain strings that the properties
	''' return unchanged; this class neither checks their format nor uses them.
	''' </summary>
	Private m_hostIp As String
	Private m_hostPath As String
	Private m_hostUserId As String
	Private m_hostPassword As String
	Private m_hostOrderStatusPath As String
	Private m_warehouseCode As String
	''' <summary>
	''' The Boolean switches from here down are stored verbatim; unlike m_sweepFlag, none of them
	''' feeds a derived value in this class.
	''' </summary>
	Private m_addDescriptionPrefix As Boolean
	Private m_isEnabled As Boolean
	''' <summary>
	''' A second entity id stored as given; the class does not compare it with m_entityId or resolve
	''' it.
	''' </summary>
	Private m_convertToEntityId As String
	Private m_generateSystemDescription As Boolean
	Private m_padAttributeString As Boolean
	''' <summary>
	''' The raw flag text as supplied. It is kept alongside m_sweepType so callers can read either
	''' the original code or the derived enum.
	''' </summary>
	Private m_sweepFlag As String
	''' <summary>
	''' Not a constructor argument; it is computed from m_sweepFlag at the end of the constructor.
	''' </summary>
	Private m_sweepType As SweepTypes
	Private m_sweepAfterEndProcessing As Boolean
	Private m_assignDefault As Boolean
	Private m_useSystemBookcodes As Boolean
	Private m_useTwoPassPricing As Boolean
	''' <summary>
	''' The SFTP group parallels the host group above, with its own key, address, credentials and
	''' two paths.
	''' </summary>
	Private m_SFTPHostKey As String
	Private m_SFTPHostIP As String
	Private m_SFTPUserName As String
	Private m_SFTPPassword As String
	Private m_SFTPHostPath As String
       Private m_SFTPOrderStatusPath As String
       ''' <summary>
       ''' At the tail, parameter order does not match field order: sftpOrderStatusPath comes before
       ''' sftpHostPath, so positional callers must pass the order-status path first. Many
       ''' neighbouring parameters share String or Boolean types, so a call with arguments in the
       ''' wrong order still compiles.
       ''' </summary>
       Public Sub New( _
	ByVal entityId As String, _
	ByVal sequenceNumber As Integer, _
	ByVal description As String, _
	ByVal address1 As String, _
	ByVal address2 As String, _
	ByVal city As String, _
	ByVal state As String, _
	ByVal country As String, _
	ByVal postalCode As String, _
	ByVal salesSupportPhone As String, _
	ByVal salesSupportEmail As String, _
	ByVal salesSupportFax As String, _
	ByVal hostIp As String, _
	ByVal hostPath As String, _
	ByVal hostUserId As String, _
	ByVal hostPassword As String, _
	ByVal hostOrderStatusPath As String, _
	ByVal warehouseCode As String, _
	ByVal addDescriptionPrefix As Boolean, _
	ByVal isEnabled As Boolean, _
	ByVal convertToEntityId As String, _
	ByVal generateSystemDescription As Boolean, _
	ByVal padAttributeString As Boolean, _
	ByVal sweepFlag As String, _
	ByVal sweepAfterEndProcessing As Boolean, _
	ByVal assignDefault As Boolean, _
	ByVal useSystemBookcodes As Boolean, _
	ByVal useTwoPassPricing As Boolean, _
	ByVal sftpHostKey As String, _
	ByVal sftpHostIP As String, _
	ByVal sftpUserName As String, _
	ByVal sftpPassword As String, _
	ByVal sftpOrderStatusPath As String, _
	ByVal sftpHostPath As String _
       )
           m_entityId = entityId
           m_sequenceNumber = sequenceNumber
           m_description = description
           m_address1 = address1
           m_address2 = address2
           m_city = city
           m_state = state
           m_country = country
           m_postalCode = postalCode
           m_salesSupportPhone = salesSupportPhone
           m_salesSupportEmail = salesSupportEmail
           m_salesSupportFax = salesSupportFax
           m_hostIp = hostIp
           m_hostPath = hostPath
           m_hostUserId = hostUserId
           m_hostPassword = hostPassword
           m_hostOrderStatusPath = hostOrderStatusPath
           m_warehouseCode = warehouseCode
           m_addDescriptionPrefix = addDescriptionPrefix
           m_isEnabled = isEnabled
           m_convertToEntityId = convertToEntityId
           m_generateSystemDescription = generateSystemDescription
           m_padAttributeString = padAttributeString
           m_sweepFlag = sweepFlag
           m_sweepAfterEndProcessing = sweepAfterEndProcessing
           m_assignDefault = assignDefault
           m_useSystemBookcodes = useSystemBookcodes
           m_useTwoPassPricing = useTwoPassPricing
           m_SFTPHostKey = sftpHostKey
           m_SFTPHostIP = sftpHostIP
           m_SFTPUserName = sftpUserName
           m_SFTPPassword = sftpPassword
           m_SFTPOrderStatusPath = sftpOrderStatusPath
           m_SFTPHostPath = sftpHostPath
           ' Select Case True runs the first Case whose expression is True. The comparison is
           ' ordinal and ignores case, so "f" and "F" both give SweepTwiceOnFirstSweepOnly, and
           ' "a" or "A" give SweepTwiceAlways. Any other text falls to SweepOnce. That includes an
           ' empty string, "F " with a trailing space (nothing is trimmed), a longer value such as
           ' "FA", and Nothing, because String.Equals returns False when only one operand is
           ' Nothing.
           Select Case True
               Case String.Equals(m_sweepFlag, "F", StringComparison.OrdinalIgnoreCase)
                   m_sweepType = SweepTypes.SweepTwiceOnFirstSweepOnly
               Case String.Equals(m_sweepFlag, "A", StringComparison.OrdinalIgnoreCase)
                   m_sweepType = SweepTypes.SweepTwiceAlways
               Case Else
                   m_sweepType = SweepTypes.SweepOnce
           End Select
       End Sub

	Public ReadOnly Property AddDescriptionPrefix() As Boolean Implements IEntity.AddDescriptionPrefix
		Get
			Return m_addDescriptionPrefix
		End Get
	End Property
	Public ReadOnly Property Address1() As String Implements IEntity.Address1
		Get
			Return m_address1
		End Get
	End Property
	Public ReadOnly Property Address2() As String Implements IEntity.Address2
		Get
			Return m_address2
		End Get
	End Property
	Public ReadOnly Property AssignDefault() As Boolean Implements IEntity.AssignDefault
		Get
			Return m_assignDefault
		End Get
	End Property
	Public ReadOnly Property City() As String Implements IEntity.City
		Get
			Return m_city
		End Get
	End Property
	Public ReadOnly Property ConvertToEntityId() As String Implements IEntity.ConvertToEntityId
		Get
			Return m_convertToEntityId
		End Get
	End Property
	Public ReadOnly Property Country() As String Implements IEntity.Country
		Get
			Return m_country
		End Get
	End Property
	Public ReadOnly Property Description() As String Implements IEntity.Description
		Get
			Return m_description
		End Get
	End Property
	Public ReadOnly Property EntityId() As String Implements IEntity.EntityId
		Get
			Return m_entityId
		End Get
	End Property
	Public ReadOnly Property GenerateSystemDescription() As Boolean Implements IEntity.GenerateSystemDescription
		Get
			Return m_generateSystemDescription
		End Get
	End Property
	Public ReadOnly Property HostIp() As String Implements IEntity.HostIp
		Get
			Return m_hostIp
		End Get
	End Property
	Public ReadOnly Property HostOrderStatusPath() As String Implements IEntity.HostOrderStatusPath
		Get
			Return m_hostOrderStatusPath
		End Get
	End Property
	Public ReadOnly Property HostPath() As String Implements IEntity.HostPath
		Get
			Return m_hostPath
		End Get
	End Property
	Public ReadOnly Property HostPassword() As String Implements IEntity.HostPassword
		Get
			Return m_hostPassword
		End Get
	End Property
	Public ReadOnly Property HostUserId() As String Implements IEntity.HostUserId
		Get
			Return m_hostUserId
		End Get
	End Property
	Public ReadOnly Property IsEnabled() As Boolean Implements IEntity.IsEnabled
		Get
			Return m_isEnabled
		End Get
	End Property
	Public ReadOnly Property PadAttributeString() As Boolean Implements IEntity.PadAttributeString
		Get
			Return m_padAttributeString
		End Get
	End Property
	Public ReadOnly Property PostalCode() As String Implements IEntity.PostalCode
		Get
			Return m_postalCode
		End Get
	End Property
	Public ReadOnly Property SalesSupportEmail() As String Implements IEntity.SalesSupportEmail
		Get
			Return m_salesSupportEmail
		End Get
	End Property
	Public ReadOnly Property SalesSupportFax() As String Implements IEntity.SalesSupportFax
		Get
			Return m_salesSupportFax
		End Get
	End Property
	Public ReadOnly Property SalesSupportPhone() As String Implements IEntity.SalesSupportPhone
		Get
			Return m_salesSupportPhone
		End Get
	End Property
	Public ReadOnly Property SequenceNumber() As Integer Implements IEntity.SequenceNumber
		Get
			Return m_sequenceNumber
		End Get
	End Property
	Public ReadOnly Property State() As String Implements IEntity.State
		Get
			Return m_state
		End Get
	End Property
	Public ReadOnly Property SweepAfterEndProcessing() As Boolean Implements IEntity.SweepAfterEndProcessing
		Get
			Return m_sweepAfterEndProcessing
		End Get
	End Property
	Public ReadOnly Property SweepFlag() As String Implements IEntity.SweepFlag
		Get
			Return m_sweepFlag
		End Get
	End Property
	''' <summary>
	''' Returns the value derived once in the constructor, not a fresh parse of SweepFlag.
	''' </summary>
	Public ReadOnly Property SweepType() As SweepTypes Implements IEntity.SweepType
		Get
			Return m_sweepType
		End Get
	End Property
	Public ReadOnly Property UseSystemBookcodes() As Boolean Implements IEntity.UseSystemBookcodes
		Get
			Return m_useSystemBookcodes
		End Get
	End Property
	Public ReadOnly Property UseTwoPassPricing() As Boolean Implements IEntity.UseTwoPassPricing
		Get
			Return m_useTwoPassPricing
		End Get
	End Property
	Public ReadOnly Property WarehouseCode() As String Implements IEntity.WarehouseCode
		Get
			Return m_warehouseCode
		End Get
	End Property
	Public ReadOnly Property SFTPHostKey As String Implements IEntity.SFTPHostKey
		Get
			Return m_SFTPHostKey
		End Get
	End Property
	Public ReadOnly Property SFTPHostIP As String Implements IEntity.SFTPHostIP
		Get
			Return m_SFTPHostIP
		End Get
	End Property
	''' <summary>
	''' The property name and field name differ here: this reads m_SFTPUserName, which the
	''' sftpUserName argument set.
	''' </summary>
	Public ReadOnly Property SFTPHostUserName As String Implements IEntity.SFTPHostUserName
		Get
			Return m_SFTPUserName
		End Get
	End Property
	''' <summary>
	''' Reads m_SFTPPassword, which the sftpPassword argument set, despite the word Host in the
	''' property name.
	''' </summary>
	Public ReadOnly Property SFTPHostPassword As String Implements IEntity.SFTPHostPassword
		Get
			Return m_SFTPPassword
		End Get
	End Property
       ''' <summary>
       ''' Backed by the sftpOrderStatusPath argument, which is the second-to-last constructor
       ''' parameter.
       ''' </summary>
       Public ReadOnly Property SFTPOrderStatusPath As String Implements IEntity.SFTPOrderStatusPath
		Get
               Return m_SFTPOrderStatusPath
		End Get
       End Property
       ''' <summary>
       ''' Backed by the last constructor parameter, sftpHostPath.
       ''' </summary>
       Public ReadOnly Property SFTPHostPath As String Implements IEntity.SFTPHostPath
		Get
			Return m_SFTPHostPath
		End Get
	End Property
End Class
