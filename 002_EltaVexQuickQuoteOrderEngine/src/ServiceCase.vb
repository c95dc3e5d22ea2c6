' Holds the service-case details for one quote and moves them between memory and the database
' through g_rDBDriver. The constructor ties the case to its parent Quote, creates its product
' incident collection and calls Reload, which copies the first row found for the quote's ItemID
' into the fields. The property setters only store values. IsComplete checks those values, Save
' writes the case row and then flushes the product incidents, and Clone gives a copy with its own
' incident collection. The dirty flag is cleared by Save and by a Reload that finds a row, and the
' setters other than Dirty never touch it.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Partial Friend Class ServiceCase
    Implements IServiceCase, ICloneable

    ''' <summary>
    ''' Together with HasExistingCase, this decides whether IsComplete requires full owner and
    ''' structure address data.
    ''' </summary>
    Private m_installed As Boolean
    Private m_dirty As Boolean
    ''' <summary>
    ''' Zero means the case has no stored row yet. Save inserts when the ID is 0 and updates
    ''' otherwise, and Reload sets it from the ServiceCaseID column.
    ''' </summary>
    Private m_serviceCaseID As Integer
    ''' <summary>
    ''' Reload fills this from an integer column that is converted implicitly to the enum, so a
    ''' stored number with no matching member still loads as that number.
    ''' </summary>
    Private m_shipTo As EServiceOrderShipTo
    Private m_builder As String
    Private m_builderPhone As String
    Private m_builderCellPhone As String
    Private m_builderEmail As String
    Private m_caseNumber As String
    Private m_contactFirstName As String
    Private m_contactLastName As String
    Private m_contactDayPhone As String
    ''' <summary>
    ''' When True, IsComplete skips both the product incident rule and the address rule.
    ''' </summary>
    Private m_hasExistingCase As Boolean
    Private m_isChargedService As Boolean
    Private m_ownerFirstName As String
    Private m_ownerLastName As String
    Private m_ownerDayPhone As String
    Private m_ownerEvePhone As String
    Private m_ownerEmail As String
    Private m_structAddress As String
    Private m_structCity As String
    Private m_structState As String
    Private m_structZip As String
    Private m_structProject As String
    Private m_structLot As String
    Private m_structPhase As String
    Private m_structCountry As String
    Private m_inspectionRequested As Boolean
    Private m_ContactEMailAddress As String
    ''' <summary>
    ''' The owning quote. Reload queries by its ItemID and QuoteId reports that same ItemID, and a
    ''' clone shares this reference with the original.
    ''' </summary>
    Private m_parent As Quote
    ''' <summary>
    ''' Created in the constructor for the same parent quote. Save flushes it, and Clone replaces it
    ''' in the copy with the result of its own Clone.
    ''' </summary>
    Private m_prodIncidents As ProductIncidentCollection
    '###########################################################################################################################
    Private ReadOnly Property Parent As IQuote Implements IServiceCase.Parent
        Get
            ' This is a private implementation of the interface member, so the parent quote can be
            ' reached only through an IServiceCase reference.
            Return m_parent
        End Get
    End Property
    '###########################################################################################################################
    Public Property Builder As String Implements IServiceCase.Builder
        Get
            Return m_builder
        End Get
        Set(value As String)
            m_builder = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property BuilderPhone As String Implements IServiceCase.BuilderPhone
        Get
            Return m_builderPhone
        End Get
        Set(value As String)
            m_builderPhone = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property BuilderCellPhone As String Implements IServiceCase.BuilderCellPhone
        Get
            Return m_builderCellPhone
        End Get
        Set(value As String)
            m_builderCellPhone = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property BuilderEmail As String Implements IServiceCase.BuilderEmail
        Get
            Return m_builderEmail
        End Get
        Set(value As String)
            m_builderEmail = value
        End Set
    End Property

    '###########################################################################################################################
    Public Property CaseNumber As String Implements IServiceCase.CaseNumber
        Get
            Return m_caseNumber
        End Get
        Set(value As String)
            m_caseNumber = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property ContactFirstName As String Implements IServiceCase.ContactFirstName
        Get
            Return m_contactFirstName
        End Get
        Set(value As String)
            m_contactFirstName = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property ContactLastName As String Implements IServiceCase.ContactLastName
        Get
            Return m_contactLastName
        End Get
        Set(value As String)
            m_contactLastName = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property ContactDayPhone As String Implements IServiceCase.ContactDayPhone
        Get
            Return m_contactDayPhone
        End Get
        Set(value As String)
            m_contactDayPhone = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property Dirty As Boolean Implements IServiceCase.Dirty
        Get
            Return m_dirty
        End Get
        Set(value As Boolean)
            ' No other code in this class sets the flag to True. Only this setter, Save and Reload
            ' change it.
            m_dirty = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property HasExistingCase As Boolean Implements IServiceCase.HasExistingCase
        Get
            Return m_hasExistingCase
        End Get
        Set(value As Boolean)
            m_hasExistingCase = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property InspectionRequested As Boolean Implements IServiceCase.InspectionRequested
        Get
            Return m_inspectionRequested
        End Get
        Set(value As Boolean)
            m_inspectionRequested = value
        End Set
    End Property

    '###########################################################################################################################
    Public Property Installed As Boolean Implements IServiceCase.Installed
        Get
            Return m_installed
        End Get
        Set(value As Boolean)
            m_installed = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property IsChargedService As Boolean Implements IServiceCase.IsChargedService
        Get
            Return m_isChargedService
        End Get
        Set(value As Boolean)
            m_isChargedService = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property OwnerFirstName As String Implements IServiceCase.OwnerFirstName
        Get
            Return m_ownerFirstName
        End Get
        Set(value As String)
            m_ownerFirstName = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property OwnerLastName As String Implements IServiceCase.OwnerLastName
        Get
            Return m_ownerLastName
        End Get
        Set(value As String)
            m_ownerLastName = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property OwnerDayPhone As String Implements IServiceCase.OwnerDayPhone
        Get
            Return m_ownerDayPhone
        End Get
        Set(value As String)
            m_ownerDayPhone = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property OwnerEvePhone As String Implements IServiceCase.OwnerEvePhone
        Get
            Return m_ownerEvePhone
        End Get
        Set(value As String)
            m_ownerEvePhone = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property OwnerEmail As String Implements IServiceCase.OwnerEmail
        Get
            Return m_ownerEmail
        End Get
        Set(value As String)
            m_ownerEmail = value
        End Set
    End Property
    '###########################################################################################################################
    Private ReadOnly Property ProductIncidents As IProductIncidentCollection Implements IServiceCase.ProductIncidents
        Get
            ' The constructor already creates the collection, so this branch runs only if the
            ' field is still Nothing. It then creates one for the same parent quote.
            If m_prodIncidents Is Nothing Then
                m_prodIncidents = New ProductIncidentCollection(m_parent)
            End If
            Return m_prodIncidents
        End Get
    End Property
    Private ReadOnly Property QuoteId As Integer Implements IServiceCase.QuoteId
        Get
            ' Read from the parent on each call rather than stored, so it always follows the
            ' quote's current ItemID.
            Return m_parent.ItemID
        End Get
    End Property
    '###########################################################################################################################
    Public Property ServiceCaseID As Integer Implements IServiceCase.ServiceCaseID
        Get
            Return m_serviceCaseID
        End Get
        Set(value As Integer)
            m_serviceCaseID = value
        End Set
    End Property
    '###########################################################################################################################
    Public Property ShipTo As EServiceOrderShipTo Implements IServiceCase.ShipTo
        Get
            Return m_shipTo
        End Get
        Set(value As EServiceOrderShipTo)
            m_shipTo = value
        End Set

	End Property
	'###########################################################################################################################
	Public Property StructAddress As String Implements IServiceCase.StructAddress
		Get
			Return m_structAddress
		End Get
		Set(value As String)
			m_structAddress = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructCity As String Implements IServiceCase.StructCity
		Get
			Return m_structCity
		End Get
		Set(value As String)
			m_structCity = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructState As String Implements IServiceCase.StructState
		Get
			Return m_structState
		End Get
		Set(value As String)
			m_structState = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructZip As String Implements IServiceCase.StructZip
		Get
			Return m_structZip
		End Get
		Set(value As String)
			m_structZip = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructProject As String Implements IServiceCase.StructProject
		Get
			Return m_structProject
		End Get
		Set(value As String)
			m_structProject = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructLot As String Implements IServiceCase.StructLot
		Get
			Return m_structLot
		End Get
		Set(value As String)
			m_structLot = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructPhase As String Implements IServiceCase.StructPhase
		Get
			Return m_structPhase
		End Get
		Set(value As String)
			m_structPhase = value
		End Set
	End Property
	'###########################################################################################################################
	Public Property StructCountry As String Implements IServiceCase.StructCountry
		Get
			Return m_structCountry
		End Get
		Set(value As String)
			m_structCountry = value
		End Set
	End Property
    '###########################################################################################################################
    Public Property ContactEMailAddress As String Implements IServiceCase.ContactEMailAddress
        Get
            Return m_ContactEMailAddress
        End Get
        Set(value As String)
            m_ContactEMailAddress = value
        End Set
    End Property
    '###########################################################################################################################
    Public Function IsComplete() As EExportError Implements IServiceCase.IsComplete
        On Error GoTo ErrHandler

        ' l_Error starts at the failure value and changes only in Case Else. Every failing check,
        ' including missing contact data, therefore returns NoProdIncForSvcCase.
        Dim l_Error As EExportError = EExportError.NoProdIncForSvcCase

        With Me
            ' Select Case True runs the first Case whose expression is True and skips the rest.
            ' The failing Cases have empty bodies, so matching one just leaves l_Error unchanged.
            Select Case True
                ' This Trim is the Visual Basic string function, which turns Nothing into an empty
                ' string, so Nothing, empty and space-only values all count as missing. For
                ' example, a first name of three spaces matches this Case and the result is
                ' NoProdIncForSvcCase.
                Case String.IsNullOrEmpty(Trim(.m_contactFirstName))
                Case String.IsNullOrEmpty(Trim(.m_contactLastName))
                Case String.IsNullOrEmpty(Trim(.m_contactDayPhone))
                ' Reads the field directly rather than through ProductIncidents. With
                ' HasExistingCase True, this Case and the address Case are both skipped, so filled
                ' contact fields alone are enough to return NONE.
                Case Not .m_hasExistingCase AndAlso Not .m_prodIncidents.Count > 0
                    'There has to be Product Incident

                Case Not .m_hasExistingCase AndAlso .m_installed AndAlso Not .AddressInfoIsComplete
                ' Reached only when no check above matched. The address check before this applies
                ' only to an installed case with no existing case. For example, if the case is
                ' installed, has no existing case and has incidents, but StructZip is blank, the
                ' address Case matches and the method returns NoProdIncForSvcCase.
                Case Else
                    l_Error = EExportError.NONE
            End Select
        End With

        Return l_Error
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' If ErrMustStop is False, the error is reported and the function ends without a Return,
        ' which gives the enum's zero value.
        HuntERR31.HuntERR31.ErrorIn("ServiceCase.IServiceCase_IsComplete", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    '###########################################################################################################################
    Public Sub Save() Implements IServiceCase.Save
        On Error GoTo ErrHandler

        ' An ID of 0 means there is no row yet, so the case is inserted. Any other ID updates the
        ' existing row.
        If m_serviceCaseID = 0 Then
            g_rDBDriver.InsertServiceCase(Me)
        Else
            g_rDBDriver.UpdateServiceCase(Me)
        End If

        ' Runs after the insert or update, so the case row is always written before its product
        ' incidents.
        Me.m_prodIncidents.Flush()

        ' Reached only when both writes succeed. If the handler reports an error without resuming,
        ' Dirty keeps its old value.
        m_dirty = False

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCase.IServiceCase_Save", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    '###########################################################################################################################
    Public Sub Reload() Implements IServiceCase.Reload
        On Error GoTo ErrHandler

        Dim scd As IDataReader

        ' Queries by the parent quote's ItemID, so m_parent must be set before this runs, which
        ' the constructor does.
        scd = g_rDBDriver.GetServiceCaseByQuoteID(m_parent.ItemID)

        Using (scd)
            If Not scd Is Nothing Then
                'Assign all the values
                If scd.Read Then
                    Me.m_dirty = False
                    Me.m_serviceCaseID = GetIntegerFromDataReader(scd, "ServiceCaseID")
                    Me.m_builder = GetStringFromDataReader(scd, "Builder")
                    Me.m_builderPhone = GetStringFromDataReader(scd, "BuilderPhone")
                    Me.m_builderCellPhone = GetStringFromDataReader(scd, "BuilderCellPhone")
                    Me.m_builderEmail = GetStringFromDataReader(scd, "BuilderEmail")
                    Me.m_contactFirstName = GetStringFromDataReader(scd, "ContactFirstName")
                    Me.m_contactLastName = GetStringFromDataReader(scd, "ContactLastName")
                    Me.m_contactDayPhone = GetStringFromDataReader(scd, "ContactDayPhone")
                    Me.m_installed = GetBooleanFromDataReader(scd, "Installed")
                    Me.m_ownerFirstName = GetStringFromDataReader(scd, "OwnerFirstName")
                    Me.m_ownerLastName = GetStringFromDataReader(scd, "OwnerLastName")
                    Me.m_ownerDayPhone = GetStringFromDataReader(scd, "OwnerDayPhone")
                    Me.m_ownerEvePhone = GetStringFromDataReader(scd, "OwnerEvePhone")
                    Me.m_ownerEmail = GetStringFromDataReader(scd, "OwnerEmail")
                    Me.m_shipTo = GetIntegerFromDataReader(scd, "ShipTo")
                    Me.m_structAddress = GetStringFromDataReader(scd, "StructAddress")
                    Me.m_structCity = GetStringFromDataReader(scd, "StructCity")
                    Me.m_structState = GetStringFromDataReader(scd, "StructState")
                    Me.m_structZip = GetStringFromDataReader(scd, "StructZip")
                    Me.m_structProject = GetStringFromDataReader(scd, "StructProject")
                    Me.m_structLot = GetStringFromDataReader(scd, "StructLot")
                    Me.m_structPhase = GetStringFromDataReader(scd, "StructPhase")
                    Me.m_structCountry = GetStringFromDataReader(scd, "StructCountry")

                    Me.m_inspectionRequested = GetBooleanFromDataReader(scd, "InspectionRequested")
                    Me.m_hasExistingCase = GetBooleanFromDataReader(scd, "HasExistingCase")
                    Me.m_caseNumber = GetStringFromDataReader(scd, "CaseNumber")
                    Me.m_isChargedService = GetBooleanFromDataReader(scd, "IsChargedService")

                    Me.m_ContactEMailAddress = GetStringFromDataReader(scd, "ContactEMailAddress")
                End If

                scd.Close()
            End If
        End Using 'scd

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCase.Reload", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    '###########################################################################################################################
    Friend Sub New(ByVal parent As Quote)
        On Error GoTo ErrHandler

        ' m_parent is assigned first because both the incident collection and Reload use it.
        m_parent = parent
        m_prodIncidents = New ProductIncidentCollection(m_parent)
        Reload()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCase.New(parent)", parent, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    '###########################################################################################################################
    Private Function AddressInfoIsComplete() As Boolean
        On Error GoTo ErrHandler

        ' True only when all eight owner and structure fields are non-blank after Trim. The owner
        ' evening phone, owner email, project, lot and phase are not checked. For example, a
        ' StructCountry of Nothing makes the OrElse chain True, so the result is False.
        Return Not (String.IsNullOrEmpty(Trim(m_ownerFirstName)) OrElse
                        String.IsNullOrEmpty(Trim(m_ownerLastName)) OrElse
                        String.IsNullOrEmpty(Trim(m_ownerDayPhone)) OrElse
                        String.IsNullOrEmpty(Trim(m_structAddress)) OrElse
                        String.IsNullOrEmpty(Trim(m_structCity)) OrElse
                        String.IsNullOrEmpty(Trim(m_structState)) OrElse
                        String.IsNullOrEmpty(Trim(m_structZip)) OrElse
                        String.IsNullOrEmpty(Trim(m_structCountry)))

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' On an error that is not resumed, the function ends without a Return and yields False,
        ' which IsComplete treats as incomplete address data.
        HuntERR31.HuntERR31.ErrorIn("ServiceCase.AddressInfoIsComplete", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function
    '###########################################################################################################################
    Friend Function Clone() As ServiceCase
        Dim rVal As ServiceCase

        ' MemberwiseClone copies each field as it stands, so the clone holds the same m_parent
        ' reference and refers to the same quote as the original.
        rVal = Me.MemberwiseClone()
        ' Without this step the clone and the original would share one incident collection object.
        ' Here it is replaced with whatever ProductIncidentCollection.Clone returns.
        rVal.m_prodIncidents = Me.m_prodIncidents.Clone
        Return rVal
    End Function
    '###########################################################################################################################
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        ' Satisfies ICloneable by returning the typed Clone, so both routes give the same kind of
        ' copy.
        Return Clone()
    End Function
End Class 'ServiceCase
