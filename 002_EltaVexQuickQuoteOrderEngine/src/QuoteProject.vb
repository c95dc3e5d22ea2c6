' Holds a quote's project data, its per-catalog pricing settings and its salesman, and moves them
' between objects and the database driver g_rDBDriver. QuoteProject loads one row by quote number
' through LoadFromRecordSet, checks its fields in IsValid and picks insert, delete or update in
' Save. QuoteSettingsList first builds settings from the stored rows for a quote, keyed by catalog
' ID. It then walks every visible catalog of the catalog manager to add missing settings or fill
' blank fields. Most methods share one error pattern: a failing statement jumps to ErrHandler,
' which re-runs that statement when ErrMustStop returns True and otherwise passes a location
' string to ErrorIn.
Option Explicit On
Option Strict On


Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.DataReaderFunctions

''' <summary>
''' Project record for one quote; the Guid, floor count and project ID only matter for multistory
''' buildings, because Save blanks them for every other building type.
''' </summary>
Public Class QuoteProject
    Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteProject
    Implements ICloneable

    ''' <summary>
    ''' Cleared by LoadFromRecordSet; nothing else in this class sets it, so callers own the dirty
    ''' flag.
    ''' </summary>
    Private m_dirty As Boolean
    Private m_ProjectUniqueId As Integer
    Private m_NumberOfFloors As Integer
    Private m_ProjectGuid As Guid
    Private m_OrderApprovalRequestGuid As Guid
    Private m_ApprovalStatus As ApprovalStatusTypes
    Private m_BuildingType As BuildingTypes
    Private m_ASGNumber As String
    ''' <summary>
    ''' One-shot delete request read by Save: it only takes effect when ProjectUniqueId is nonzero,
    ''' and Save clears it before deleting. It is not part of IQuoteProject, so callers need the
    ''' concrete QuoteProject type to set it.
    ''' </summary>
    Private m_IsProjectTobeDeleted As Boolean
    Private m_ProjectId As String
    Private m_QuoteNumber As String

    Public Property ProjectUniqueId() As Integer Implements IQuoteProject.ProjectUniqueId
        Get
            Return m_ProjectUniqueId
        End Get
        Set(ByVal Value As Integer)
            m_ProjectUniqueId = Value
        End Set
    End Property

    Public Property NumberOfFloors As Integer Implements IQuoteProject.NumberOfFloors
        Get
            Return m_NumberOfFloors
        End Get
        Set(value As Integer)
            m_NumberOfFloors = value
        End Set
    End Property

    Public Property ProjectGuid() As Guid Implements IQuoteProject.ProjectGuid
        Get
            Return m_ProjectGuid
        End Get
        Set(ByVal Value As Guid)
            m_ProjectGuid = Value
        End Set
    End Property

    Public Property OrderApprovalRequestGuid() As Guid Implements IQuoteProject.OrderApprovalRequestGuid
        Get
            Return m_OrderApprovalRequestGuid
        End Get
        Set(ByVal Value As Guid)
            m_OrderApprovalRequestGuid = Value
        End Set
    End Property

    Public Property Dirty() As Boolean Implements IQuoteProject.Dirty
        Get
            Return m_dirty
        End Get
        Set(ByVal Value As Boolean)
            m_dirty = Value
        End Set
    End Property

    Public Property ApprovalStatus() As ApprovalStatusTypes Implements IQuoteProject.ApprovalStatus
        Get
            Return m_ApprovalStatus
        End Get
        Set(ByVal Value As ApprovalStatusTypes)
            m_ApprovalStatus = Value
        End Set
    End Property

    Public Property BuildingType() As BuildingTypes Implements IQuoteProject.BuildingType
        Get
            Return m_BuildingType
        End Get
        Set(ByVal Value As BuildingTypes)
            m_BuildingType = Value
        End Set
    End Property

    Public Property ASGNumber() As String Implements IQuoteProject.ASGNumber
        Get
            Return m_ASGNumber
        End Get
        Set(ByVal Value As String)
            m_ASGNumber = Value
        End Set
    End Property

    Public Property IsProjectTobeDeleted() As Boolean
        Get
            Return m_IsProjectTobeDeleted
        End Get
        Set(ByVal Value As Boolean)
            m_IsProjectTobeDeleted = Value
        End Set
    End Property

    Public Property ProjectId() As String Implements IQuoteProject.ProjectId
        Get
            Return m_ProjectId
        End Get
        Set(ByVal Value As String)
            m_ProjectId = Value
        End Set
    End Property

    Public Property QuoteNumber() As String Implements IQuoteProject.QuoteNumber
        Get
            Return m_QuoteNumber
        End Get
        Set(ByVal Value As String)
            m_QuoteNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so instances come only from code in this assembly; every field starts at its type
    ''' default, with ProjectUniqueId 0 marking a project Save will insert.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' Exposed only as IQuoteProject.Reload; it looks up by the current QuoteNumber, so that must
    ''' be set first. The result is True whenever the driver hands back a reader at all, and fields
    ''' stay unchanged when it returns Nothing.
    ''' </summary>
    Private Function ReloadQuoteProject() As Boolean Implements IQuoteProject.Reload
        On Error GoTo ErrHandler

        Dim FoundProject As Boolean = False

        Using QuoteProjectRecord As IDataReader = g_rDBDriver.GetQuoteProjectByQuoteNumber(Me.QuoteNumber)
            If Not QuoteProjectRecord Is Nothing Then
                FoundProject = True
                Me.LoadFromRecordSet(QuoteProjectRecord)
                QuoteProjectRecord.Close()
            End If
        End Using

        Return FoundProject

ErrHandler:
        If ErrMustStop() Then
            ' Resume re-executes the statement that raised the error, so a retry goes back to the
            ' same database call.
            Resume
        Else
            ErrorIn("QuoteProject.Reload")
        End If

    End Function

    ''' <summary>
    ''' Worked cases: a Multistory building with an empty QuoteNumber is still valid if ProjectGuid
    ''' is set, because either identifier will do; any other non-None type with an empty QuoteNumber
    ''' is invalid; NoneSelected is always invalid.
    ''' </summary>
    Public Function IsValid() As Boolean Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteProject.IsValid
        If BuildingType = BuildingTypes.NoneSelected Then
            Return False
        ElseIf BuildingType = BuildingTypes.Multistory AndAlso QuoteNumber = String.Empty AndAlso ProjectGuid = Guid.Empty Then
            Return False
        ElseIf BuildingType <> BuildingTypes.Multistory AndAlso QuoteNumber = String.Empty Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same lookup as Reload but returns nothing, so a caller cannot tell whether a project was
    ''' found; fields keep their old values when the driver returns Nothing.
    ''' </summary>
    Public Sub Load()
        On Error GoTo ErrHandler

        Dim FoundProject As Boolean = False

        Using QuoteProjectRecord As IDataReader = g_rDBDriver.GetQuoteProjectByQuoteNumber(Me.QuoteNumber)
            If Not QuoteProjectRecord Is Nothing Then
                FoundProject = True
                Me.LoadFromRecordSet(QuoteProjectRecord)
                QuoteProjectRecord.Close()
            End If
        End Using

        Exit Sub

ErrHandler:
        If ErrMustStop() Then
            Resume
        Else
            ErrorIn("QuoteProject.Reload")
        End If
    End Sub


    Public Sub Save() Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteProject.Save
        On Error GoTo ErrHandler

        With Me
            ' Runs before the insert/update choice so non-multistory rows are written with
            ' Guid.Empty (Nothing for a Guid), zero floors and an empty project ID.
            If Me.BuildingType <> BuildingTypes.Multistory Then
                .ProjectGuid = Nothing
                .NumberOfFloors = 0
                .ProjectId = String.Empty
            End If
            ' A zero ProjectUniqueId means the row was never stored; new rows always start with
            ' NotSubmitted approval, whatever the caller set.
            If .ProjectUniqueId = 0 Then
                .ApprovalStatus = ApprovalStatusTypes.NotSubmitted
                g_rDBDriver.InsertQuoteProject(Me)
            ElseIf Me.IsProjectTobeDeleted Then 'Multistory building changed to any other type of building, old record deleted.
                ' The flag is reset before the delete call so a later Save of the same object goes
                ' to the update branch instead of deleting again.
                Me.IsProjectTobeDeleted = False
                g_rDBDriver.DeleteQuoteProject(Me.QuoteNumber)
            Else
                g_rDBDriver.UpdateQuoteProject(Me)
            End If
        End With

        Exit Sub

ErrHandler:
        If ErrMustStop() Then
            Resume
        Else
            ErrorIn("QuoteProject.Save")
        End If
    End Sub

    Friend Sub LoadFromRecordSet(irRdr As IDataReader)
        On Error GoTo ErrHandler

        ' Writes the backing fields directly, bypassing the property setters, and leaves the
        ' object marked clean.
        m_dirty = False
        m_ProjectUniqueId = GetIntegerFromDataReader(irRdr, "ProjectUniqueId")
        Dim strProjectGuid As String = GetStringFromDataReader(irRdr, "ProjectGuid")
        ' An empty column becomes Guid.Empty; any other text goes through Guid.Parse, which throws
        ' on a malformed value and lands in ErrHandler.
        If strProjectGuid = String.Empty Then
            m_ProjectGuid = Guid.Empty
        Else
            m_ProjectGuid = Guid.Parse(strProjectGuid)
        End If
        m_ProjectId = GetStringFromDataReader(irRdr, "ProjectId")
        ' The stored integer is cast to BuildingTypes as is; CType does not check that the number
        ' is a defined member.
        m_BuildingType = CType(GetIntegerFromDataReader(irRdr, "BuildingType"), BuildingTypes)
        m_QuoteNumber = GetStringFromDataReader(irRdr, "QuoteNumber")
        m_NumberOfFloors = GetIntegerFromDataReader(irRdr, "NumberOfFloors")
        m_ASGNumber = GetStringFromDataReader(irRdr, "ASGNumber")
        Dim strApproval As String = GetStringFromDataReader(irRdr, "ApprovalStatus")
        ' An empty approval status string maps to NotSubmitted.
        If strApproval = String.Empty Then
            m_ApprovalStatus = ApprovalStatusTypes.NotSubmitted
        End If
        Dim strGuid As String = GetStringFromDataReader(irRdr, "OrderApprovalRequestGuid")
        ' An empty request Guid string leaves m_OrderApprovalRequestGuid at whatever it held
        ' before the load.
        If Not strGuid = String.Empty Then
            m_OrderApprovalRequestGuid = Guid.Parse(strGuid)
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then
            Resume
        Else
            ErrorIn("QuoteProject.LoadFromRecordSet(irRdr)", irRdr)
        End If
    End Sub

    ''' <summary>
    ''' MemberwiseClone gives a shallow copy; every field here is a value type or an immutable
    ''' String, so the copy does not share mutable state with the original.
    ''' </summary>
    Friend Function Clone() As QuoteProject
        Return DirectCast(Me.MemberwiseClone, QuoteProject)
    End Function
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function


End Class

''' <summary>
''' Pricing settings for one quote item in one catalog. Its interface members are Private, so
''' outside code reads and writes them only through IQuoteSettings.
''' </summary>
Friend Class QuoteSettings
    Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings, ICloneable

    Private m_customColourCharge As Double = 0
    Private m_netCustomColourCharge As Double = 0
    Private m_quoteItemId As Integer = 0
    Private m_soldToPriceLevel As Integer = 0
    Private m_templateItemKey As String = String.Empty
    Private m_catalogId As System.Guid = Guid.Empty
    Private m_entity As String = String.Empty
    Private m_priceVersion As String = String.Empty
    ''' <summary>
    ''' Exposed through the interface as EPCDBVersion; zero is read by QuoteSettingsList as "not
    ''' set".
    ''' </summary>
    Private m_midevioDbVersion As Single = 0.0
    Private m_custPricingGrp As String = String.Empty
    ''' <summary>
    ''' Stores every argument unchanged; QuoteItemID can only be set here because no setter exposes
    ''' it.
    ''' </summary>
    Friend Sub New(quoteItemID As Integer, catalogID As System.Guid, templateItemKey As String, entity As String, priceVersion As String, soldToPriceLevel As Integer, midevioDbVersion As Single, customColourCharge As Double, netCustomColourCharge As Double, custPricingGrp As String)
        MyBase.New()
        m_quoteItemId = quoteItemID
        m_catalogId = catalogID
        m_templateItemKey = templateItemKey
        m_entity = entity
        m_priceVersion = priceVersion
        m_soldToPriceLevel = soldToPriceLevel
        m_midevioDbVersion = midevioDbVersion
        m_customColourCharge = customColourCharge
        m_netCustomColourCharge = netCustomColourCharge
        m_custPricingGrp = custPricingGrp
    End Sub

    ''' <summary>
    ''' CatalogID is the key QuoteSettingsList uses; changing it on an item already in that list
    ''' does not re-key the item, since KeyedCollection only tracks keys at insert time.
    ''' </summary>
    Private Property IQuoteSettings_CatalogID As Guid Implements IQuoteSettings.CatalogID
        Get
            Return m_catalogId
        End Get
        Set(value As Guid)
            m_catalogId = value
        End Set
    End Property
    Private Property CustomColourCharge As Double Implements IQuoteSettings.CustomColourCharge
        Get
            Return m_customColourCharge
        End Get
        Set(value As Double)
            m_customColourCharge = value
        End Set
    End Property
    Private Property Entity As String Implements IQuoteSettings.Entity
        Get
            Return m_entity
        End Get
        Set(value As String)
            m_entity = value
        End Set
    End Property
    Private Property EPCDBVersion As Single Implements IQuoteSettings.EPCDBVersion
        Get
            Return m_midevioDbVersion
        End Get
        Set(value As Single)
            m_midevioDbVersion = value
        End Set
    End Property
    Private Property NetCustomColourCharge As Double Implements IQuoteSettings.NetCustomColourCharge
        Get
            Return m_netCustomColourCharge
        End Get
        Set(value As Double)
            m_netCustomColourCharge = value
        End Set
    End Property
    Private Property PriceLevel As Integer Implements IQuoteSettings.PriceLevel
        Get
            Return m_soldToPriceLevel
        End Get
        Set(value As Integer)
            m_soldToPriceLevel = value
        End Set
    End Property
    Private Property priceVersion As String Implements IQuoteSettings.PriceVersion
        Get
            Return m_priceVersion
        End Get
        Set(value As String)
            m_priceVersion = value
        End Set
    End Property
    Private Property TemplateItemKey As String Implements IQuoteSettings.TemplateItemKey
        Get
            Return m_templateItemKey
        End Get
        Set(value As String)
            m_templateItemKey = value
        End Set
    End Property
    Private Property CustPricingGrp As String Implements IQuoteSettings.CustPricingGrp
        Get
            Return m_custPricingGrp
        End Get
        Set(value As String)
            m_custPricingGrp = value
        End Set
    End Property


    ''' <summary>
    ''' Assembly-level read-only views of the catalog ID and quote item ID, so internal code need
    ''' not cast to IQuoteSettings.
    ''' </summary>
    Friend ReadOnly Property CatalogID As System.Guid
        Get
            Return m_catalogId
        End Get
    End Property
    Friend ReadOnly Property QuoteItemID As Integer
        Get
            Return m_quoteItemId
        End Get
    End Property

    ''' <summary>
    ''' Shallow copy returned as IQuoteSettings; QuoteSettingsList.Clone relies on this to copy each
    ''' item.
    ''' </summary>
    Public Function Clone() As IQuoteSettings
        Return DirectCast(Me.MemberwiseClone(), IQuoteSettings)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Class

''' <summary>
''' Settings for one quote, one per catalog, keyed by CatalogID through GetKeyForItem, so a second
''' item with the same catalog ID makes Add throw.
''' </summary>
Friend Class QuoteSettingsList
    Inherits KeyedCollection(Of System.Guid, EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings)
    Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettingsCollection, ICloneable

    Private m_quote As Quote = Nothing
    ''' <summary>
    ''' Read from the container when each list is constructed, including by the parameterless
    ''' constructor used in Clone.
    ''' </summary>
    Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = EltaVex.QuickQuote.MyQuickQuoteContainerProperty.QQContainer.CatalogManager

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' Leaves m_quote as Nothing; SetQuote must run before the interface Add, which reads
    ''' m_quote.ItemID.
    ''' </summary>
    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Two passes: load stored rows for quote.ItemID, then reconcile against every visible catalog
    ''' so each one ends up with settings.
    ''' </summary>
    Friend Sub New(quote As Quote)
        On Error GoTo ErrHandler

        m_quote = quote

        Dim ctlgMngr As Interfaces.CatalogManager.ICatalog

        Dim custPriceGroup As String

        Using qSettingRecordSet As IDataReader = g_rDBDriver.GetQuoteSettings(quote.ItemID)
            If Not qSettingRecordSet Is Nothing Then
                ' Column ordinals are resolved once so the per-row reads below use indexes instead
                ' of names.
                Dim indxCatalogID As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "CatalogID")
                Dim indxTemplateItemID As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "TemplateItemID")
                Dim indxEntity As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "Entity")
                Dim indxPriceVersion As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "PriceVersion")
                Dim indxSoldToPriceLevel As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "SoldToPriceLevel")
                Dim indxMidevioDbVersion As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "EPCDBVersion")
                Dim indxCustomColourCharge As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "CustomColourCharge")
                Dim indxNetCustomColourCharge As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "NetCustomColourCharge")
                Dim indxCustPricingGrp As Integer = GetOrdinalFromDataReader(qSettingRecordSet, "CustPricingGrp")

                Dim qCatalogId As Guid
                Dim qCustomColourCharge As Double
                Dim qEntity As String
                Dim qTemplateItemID As Integer
                Dim qPriceVersion As String
                Dim qSoldToPriceLevel As String
                Dim qMidevioDbVersion As Single
                Dim qNetCustomColourCharge As Double

                While qSettingRecordSet.Read
                    qCatalogId = GetValueFromDataReader(Of Guid)(qSettingRecordSet, indxCatalogID, Guid.Empty)
                    qTemplateItemID = GetIntegerFromDataReader(qSettingRecordSet, indxTemplateItemID)
                    qEntity = GetStringFromDataReader(qSettingRecordSet, indxEntity)
                    qPriceVersion = GetStringFromDataReader(qSettingRecordSet, indxPriceVersion)
                    ' The sold-to price level is stored as a string and becomes an Integer only
                    ' through DecryptPriceLevel when the settings object is built.
                    qSoldToPriceLevel = GetStringFromDataReader(qSettingRecordSet, indxSoldToPriceLevel)
                    qMidevioDbVersion = GetValueFromDataReader(Of Single)(qSettingRecordSet, indxMidevioDbVersion, 0.0!)
                    qCustomColourCharge = GetValueFromDataReader(Of Double)(qSettingRecordSet, indxCustomColourCharge, 0.0)
                    qNetCustomColourCharge = GetValueFromDataReader(Of Double)(qSettingRecordSet, indxNetCustomColourCharge, 0.0)
                    custPriceGroup = GetStringFromDataReader(qSettingRecordSet, indxCustPricingGrp)
                    ' A catalog ID unknown to the catalog manager yields Nothing here, and the
                    ' stored entity is kept without conversion.
                    ctlgMngr = m_catalogManager.Catalogs(qCatalogId)
                    If Not ctlgMngr Is Nothing Then
                        If ctlgMngr.Entities.ContainsKey(qEntity) Then
                            Dim entity As Interfaces.CatalogManager.IEntity = ctlgMngr.Entities(qEntity)
                            ' A disabled entity with a ConvertTo target is swapped for that
                            ' target, so settings point at the entity the catalog now uses;
                            ' enabled entities, or ones without a target, stay as stored.
                            If Not entity.IsEnabled AndAlso Not String.IsNullOrEmpty(entity.ConvertTo) Then
                                qEntity = entity.ConvertTo
                            End If
                        End If
                    End If
                    ' The numeric template item ID is turned into a key string through
                    ' StringFunctions.FormatItemKey before storing.
                    Dim qSettings As New QuoteSettings(quote.ItemID, qCatalogId, StringFunctions.FormatItemKey(qTemplateItemID), qEntity, qPriceVersion, DecryptPriceLevel(qSoldToPriceLevel), qMidevioDbVersion,
                                                       qCustomColourCharge, qNetCustomColourCharge, custPriceGroup)

                    ' MyBase.Add only adds in memory; rows read here are not written back, unlike
                    ' the interface Add.
                    MyBase.Add(qSettings)
                End While
                qSettingRecordSet.Close()
            End If
        End Using

        ' Invisible catalogs are skipped entirely, so they neither get new settings nor have
        ' blanks filled.
        For Each entityCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog In EltaVex.QuickQuote.MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
            If entityCatalog.Visible Then
                Dim midevioCatalogID As Guid = entityCatalog.CatalogConfig.CatalogID
                ' Val reads the leading number of DBVersion, e.g. "3.5 beta" gives 3.5 and text
                ' with no leading digits gives 0.
                Dim epcdbVersion As Single = CSng(Val(entityCatalog.DBVersion))

                ' A visible catalog without stored settings gets a new one from the catalog's
                ' default entity and the current price version for this customer.
                If Not Me.Contains(midevioCatalogID) Then
                    'This entity did not have a quote settings record.  That can happen if entities were converted
                    'on the catalog manager.  I have seen it throw an exception when SmartPrice gets turned on
                    'because it is such a huge conversion on the catalog.
                    Dim entity As String = entityCatalog.CatalogSettings.Entity
                    Dim custNumber As String = ConfigurationFunctions.GetCustomerNumber(quote)
                    Dim ver As Interfaces.CatalogManager.IPriceVersion = entityCatalog.GetCurrentPriceVersionByCustomerNumber(entity, custNumber)
                    Dim verCode As String = String.Empty
                    custPriceGroup = String.Empty

                    If Not ver Is Nothing Then
                        verCode = ver.VersionCode
                        custPriceGroup = ver.CustPricingGrp
                    Else
                        ' With no price version found, the settings are still created with an
                        ' empty version code and pricing group; only the log records it.
                        m_logger.Error("A price version was not found.  entityId={0}, customerNumber={1}, catalog name={2}", entity, custNumber, entityCatalog.CatalogConfig.CatalogName)
                    End If
                    ' Goes through the interface Add, so the new settings are inserted in the
                    ' database immediately, with price level 1, zero colour charges and an empty
                    ' template key.
                    IQuoteSettingsList_Add(midevioCatalogID, String.Empty, entity, verCode, 1, epcdbVersion, 0.0, 0.0, custPriceGroup)
                Else
                    ' Existing settings are only filled in where blank; these changes are in
                    ' memory and reach the database only through Save.
                    Dim settings As Interfaces.OrderEngine.IQuoteSettings = Me(midevioCatalogID)
                    If String.IsNullOrEmpty(settings.Entity) Then
                        settings.Entity = entityCatalog.CatalogSettings.Entity
                    End If
                    ' One lookup serves both blanks: a known price version narrows the lookup, and
                    ' only the empty field among PriceVersion and CustPricingGrp is taken from the
                    ' result.
                    If String.IsNullOrEmpty(settings.PriceVersion) OrElse String.IsNullOrEmpty(settings.CustPricingGrp) Then
                        Dim priceVer As EltaVex.QuickQuote.Interfaces.CatalogManager.IPriceVersion = Nothing
                        If Not String.IsNullOrEmpty(settings.PriceVersion) Then
                            priceVer = entityCatalog.GetCurrentPriceVersionByCustomerNumber(settings.Entity, settings.PriceVersion, ConfigurationFunctions.GetCustomerNumber(quote))
                        Else
                            priceVer = entityCatalog.GetCurrentPriceVersionByCustomerNumber(settings.Entity, ConfigurationFunctions.GetCustomerNumber(quote))
                        End If
                        If Not priceVer Is Nothing Then
                            If String.IsNullOrEmpty(settings.PriceVersion) Then
                                settings.PriceVersion = priceVer.VersionCode
                            End If
                            If String.IsNullOrEmpty(settings.CustPricingGrp) Then
                                settings.CustPricingGrp = priceVer.CustPricingGrp
                            End If
                        End If
                    End If
                    ' An MIDEVIO DB version of zero counts as unset and takes the catalog's
                    ' current value.
                    If settings.EPCDBVersion = 0.0 Then
                        settings.EPCDBVersion = epcdbVersion
                    End If
                    settings = Nothing
                End If
            End If
        Next


        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ' Reached whenever ErrMustStop is False, reporting the constructor under the location name
        ' given in the string.
        ErrorIn("QuoteSettingsList.InitializeObject(quote)", quote)
    End Sub

    ''' <summary>
    ''' Needed after the parameterless constructor or Clone, because the interface Add reads the
    ''' quote's ItemID from m_quote.
    ''' </summary>
    Friend Sub SetQuote(quote As Quote)
        m_quote = quote
    End Sub

    Private ReadOnly Property Count As Integer Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettingsCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing, e.g. index 3 on a list of 3
    ''' items.
    ''' </summary>
    Private ReadOnly Property IQuoteSettingsList_Item(index As Integer) As IQuoteSettings Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettingsCollection.Item
        Get
            If (index < 0) OrElse (index >= MyBase.Count) Then
                Return Nothing
            Else
                Return MyBase.Item(index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' A missing catalog ID returns Nothing instead of the KeyNotFoundException the base indexer
    ''' would throw.
    ''' </summary>
    Private ReadOnly Property IQuoteSettingsList_Item2(catalogId As System.Guid) As IQuoteSettings Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettingsCollection.Item
        Get
            If MyBase.Contains(catalogId) Then
                Return MyBase.Item(catalogId)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Builds settings for the current quote, inserts them into the database first, then adds them
    ''' to the list; an insert failure goes to ErrHandler before the item is added.
    ''' </summary>
    Private Function IQuoteSettingsList_Add(catalogId As System.Guid, templateItemKey As String, entity As String, priceVersion As String, soldToPriceLevel As Integer, midevioDbVersion As Single, customColourCharge As Double, netCustomColourCharge As Double, custPricingGrp As String) As IQuoteSettings Implements IQuoteSettingsCollection.Add
        On Error GoTo ErrHandler
        Dim item As New QuoteSettings(m_quote.ItemID, catalogId, templateItemKey, entity, priceVersion, soldToPriceLevel, midevioDbVersion, customColourCharge, netCustomColourCharge, custPricingGrp)
        g_rDBDriver.InsertQuoteSettings(item)
        MyBase.Add(item)
        Return item
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("QuoteSettingsList.IQuoteSettingsList_Add(catalogId,templateItemKey,entity,priceVersion,soldToPriceLevel,midevioDbVersion,customColourCharge,netCustomColourCharge)", New Object() {catalogId, templateItemKey, entity, priceVersion, soldToPriceLevel, midevioDbVersion, customColourCharge, netCustomColourCharge})
    End Function


    ''' <summary>
    ''' Looks up by catalog ID, the collection key, not by item identity.
    ''' </summary>
    Private Function IQuoteSettingsList_Contains(catalogId As System.Guid) As Boolean Implements IQuoteSettingsCollection.Contains
        On Error GoTo ErrHandler
        Return Me.Contains(catalogId)
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("QuoteSettingsList.IQuoteSettingsList_Contains(catalogID)", catalogId)
    End Function

    ''' <summary>
    ''' Issues an update for every item; new items were already inserted by the interface Add, so
    ''' only updates are needed here.
    ''' </summary>
    Public Sub Save() Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettingsCollection.Save
        On Error GoTo ErrHandler

        Dim qSettings As IQuoteSettings
        For Each qSettings In Me
            g_rDBDriver.UpdateQuoteSettings(qSettings)
        Next

        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("QuoteSettingsList.IQuoteSettingsList_Save")
    End Sub

    ''' <summary>
    ''' Each settings object is keyed by its catalog ID, so the list holds at most one settings per
    ''' catalog.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings) As System.Guid
        Return item.CatalogID
    End Function

    ''' <summary>
    ''' The copy is built through the parameterless constructor, so its m_quote is Nothing until
    ''' SetQuote. Items are added with the base Add, so nothing is written to the database. Every
    ''' item must be a concrete QuoteSettings or DirectCast throws.
    ''' </summary>
    Public Function Clone() As QuoteSettingsList
        Dim clonedQuoteSettings As New QuoteSettingsList
        Dim cloneMe As IEnumerator(Of Interfaces.OrderEngine.IQuoteSettings) = Me.GetEnumerator
        Using cloneMe
            While (cloneMe.MoveNext)
                Dim iQuoteSettings As QuoteSettings = DirectCast(cloneMe.Current, QuoteSettings)
                clonedQuoteSettings.Add(iQuoteSettings.Clone)
            End While
        End Using
        Return clonedQuoteSettings
    End Function

    Public Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Class

''' <summary>
''' Salesman name, item ID and dirty flag for a quote; the interface sees ItemID as read-only while
''' code holding the class can set it.
''' </summary>
Class Salesman
    Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ISalesman

    Private m_iItemID As Integer
    Private m_fDirty As Boolean
    Private m_sName As String

    Public Property Name() As String Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ISalesman.Name
        Get
            Return m_sName
        End Get
        Set(ByVal Value As String)
            ' Left keeps at most the first 20 characters, e.g. a 25-character name is stored as
            ' its first 20.
            m_sName = Left(Value, 20)
        End Set
    End Property

    Public Property Dirty() As Boolean Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ISalesman.Dirty
        Get
            Return m_fDirty
        End Get
        Set(ByVal Value As Boolean)
            m_fDirty = Value
        End Set
    End Property

    Public Property ItemID As Integer
        Get
            Return m_iItemID
        End Get
        Set(value As Integer)
            m_iItemID = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only interface view of ItemID; setting the ID needs the concrete Salesman type.
    ''' </summary>
    Private ReadOnly Property ISalesman_ItemID As Integer Implements Interfaces.OrderEngine.ISalesman.ItemID
        Get
            Return ItemID
        End Get
    End Property
End Class
