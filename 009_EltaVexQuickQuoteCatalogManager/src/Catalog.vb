' Wraps one loaded product catalog behind the ICatalog interface and passes most queries straight
' on to that catalog's data manager or product-catalog object. InitializeObject must run before
' anything else. It disconnects any earlier state, takes the data manager from the product catalog
' and builds the settings. It then checks core version and database status, and seeds the
' product-line code list, customer info, default generic and default entity. Several collections
' are built on first read under one lock and dropped by matching Clear methods so the next read
' rebuilds them, and Disconnect drops them all, releases the data manager and disposes the product
' catalog. Price-version lookups fall back through customer, charge customer, wildcard and license
' sources in a fixed order, and most members report failures through HuntERR31's handler while the
' rest log through NLog.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Text

Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports ICatalogManager = EltaVex.QuickQuote.Interfaces.CatalogManager

''' <summary>
''' Keeps the parent CatalogCollection and the initialization context so Reconnect can ask the
''' parent to rebuild the inner product catalog for this same instance. The product catalog set in
''' InitializeObject is what Dispose and Disconnect dispose, and the data manager taken from it is
''' only released, never disposed, here.
''' </summary>
Friend Class Catalog
    Implements IDisposable
    Implements QuickQuote.Interfaces.CatalogManager.ICatalog


#Region "Constructor And Destructor"

    ''' <summary>
    ''' Only stores collaborators and creates the cache manager around this instance; the object has
    ''' no product catalog or data manager yet, so any query that reaches either of them fails until
    ''' InitializeObject has run.
    ''' </summary>
    Public Sub New(ByVal initializationContext As ICatalogInitializationContext, ByVal parentCatalogCollection As CatalogCollection)
        MyBase.New()
        m_cacheManager = New CacheManager(Me)
        m_initializationContext = initializationContext
        m_parentCatalogCollection = parentCatalogCollection
        ' A placeholder: InitializeObject overwrites this with the product catalog's own version
        ' once a catalog is loaded.
        m_version = My.Application.Info.Version
    End Sub

    ''' <summary>
    ''' Usual dispose pattern: managed cleanup runs only for a True call and only the first time,
    ''' guarded by disposedValue. The cached collections are left alone here; Disconnect is the
    ''' method that clears them.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If (disposing) Then
                ' The data manager came from the product catalog in InitializeObject, so it is
                ' just dropped and the product catalog below is the one disposed.
                m_dataManager = Nothing
                If (m_productCatalog IsNot Nothing) Then
                    m_productCatalog.Dispose()
                    m_productCatalog = Nothing
                End If
            End If
        End If
        ' Set on every call, including a False call, so any later call skips the cleanup block
        ' entirely.
        Me.disposedValue = True
    End Sub


    ''' <summary>
    ''' Runs the cleanup with True, then tells the garbage collector not to finalize this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Class Member Variables"

    ''' <summary>
    ''' Forced to False by Disconnect, by InitializeObject's early exits and by
    ''' InitializeProductLines when no line is licensed; only the Enabled setter can turn it on, and
    ''' Visible and StatusDescription read it.
    ''' </summary>
    Private m_enabled As Boolean
    ''' <summary>
    ''' Written by CheckCoreVersion; while False, the Enabled setter refuses to enable the catalog
    ''' and StatusDescription reports the core-version reason first.
    ''' </summary>
    Private m_coreVersionSupported As Boolean
    ''' <summary>
    ''' Copied from the data manager at the very end of InitializeObject; decides whether the two
    ''' item lookups read the midevio columns or blank those outputs.
    ''' </summary>
    Private m_supportsItemMidevio As Boolean
    ''' <summary>
    ''' Also copied at the end of InitializeObject, so it stays False if initialisation exits early
    ''' on a version or status failure.
    ''' </summary>
    Private m_supportsLeadTime As Boolean
    ''' <summary>
    ''' Position handed in by InitializeObject and only read back through Index.
    ''' </summary>
    Private m_index As Integer
    Private m_defaultDatabasePath As String
    ''' <summary>
    ''' Holds the application version from the constructor until InitializeObject replaces it with
    ''' the catalog's version.
    ''' </summary>
    Private m_version As Version
    ''' <summary>
    ''' Created in InitializeObject as a CatalogSettings; InitializeDiscounts narrows it back to
    ''' that concrete type to reach its discount methods.
    ''' </summary>
    Private m_catalogSettings As ICatalogSettings
    ''' <summary>
    ''' Taken from the product catalog in InitializeObject and set to Nothing by Disconnect and
    ''' Dispose; every pass-through query in this class needs it set.
    ''' </summary>
    Private m_dataManager As QuickQuote.Interfaces.ProductCatalogs.IDataManager
    ''' <summary>
    ''' Source of catalog info, special rules, the DotP engine, pricing engines and print/draw cross
    ''' references; disposed by both Disconnect and Dispose.
    ''' </summary>
    Private m_productCatalog As QuickQuote.Interfaces.ProductCatalogs.ICatalog

    ''' <summary>
    ''' Used by the methods that catch, log and rethrow, instead of going through the HuntERR31
    ''' handler.
    ''' </summary>
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()


    ''' <summary>
    ''' Kept only so Reconnect can hand it back to the parent collection.
    ''' </summary>
    Private m_initializationContext As ICatalogInitializationContext
    Private m_parentCatalogCollection As CatalogCollection

    ''' <summary>
    ''' Created once per instance with this catalog and returned unchanged by CacheManager.
    ''' </summary>
    Private m_cacheManager As CacheManager

    ''' <summary>
    ''' One lock guards every lazily built cache below and the Clear methods, so two threads reading
    ''' the same property build it only once and a clear cannot interleave with a build.
    ''' </summary>
    Private m_lockObject As New Object
    ''' <summary>
    ''' Lazy caches: Nothing means not built yet, so the next property read rebuilds from whatever
    ''' data manager is current at that moment.
    ''' </summary>
    Private m_entityCollection As EntityCollection = Nothing
    Private m_incidentProdGroupCollection As IncidentProductGroupCollection = Nothing
    ''' <summary>
    ''' Three states: no value means not counted yet, True or False is the cached answer;
    ''' ClearHasBookCodes puts it back to no value.
    ''' </summary>
    Private m_hasBookCodes As Boolean?
    Private m_matchReferenceCollection As MatchReferenceCollection = Nothing
    Private m_priceVersionCollection As PriceVersionCollection = Nothing
    Private m_productLineCollection As ProductLineCollection = Nothing
    ''' <summary>
    ''' Set by InitializeDefaultGeneric to the first generic of one product group; stays Nothing
    ''' when that group is empty or after Disconnect.
    ''' </summary>
    Private m_defaultGeneric As Generic = Nothing

    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#Region "Public ICatalog Implementation"

#Region "Object Properties"

    ' Properties
    Private ReadOnly Property CatalogConfig1() As Interfaces.ProductCatalogs.ICatalogInfo Implements ICatalog.CatalogConfig
        Get

            ' A failure jumps to ErrorHandler. If ErrMustStop is True it breaks into the debugger
            ' and retries, otherwise it reports through HuntERR31.ErrorIn and resumes at the exit
            ' label. If control gets back there, the property returns Nothing.
            On Error GoTo ErrorHandler

            Const ThisMethodName As String = "Catalog.ICatalog_CatalogConfig"
            Return m_productCatalog.CatalogInfo

ErrorHandler_Exit:
            Exit Property

ErrorHandler:
            ' When ErrMustStop is True, Stop breaks into an attached debugger and Resume then
            ' re-runs the statement that failed.
            If ErrMustStop() Then Stop : Resume
            HuntERR31.ErrorIn(ThisMethodName)
            Resume ErrorHandler_Exit
        End Get
    End Property

    Private ReadOnly Property CatalogSettings1() As ICatalogSettings Implements ICatalog.CatalogSettings
        Get

            Return m_catalogSettings
        End Get
    End Property

    Private ReadOnly Property CoreVersionSupported() As Boolean Implements ICatalog.CoreVersionSupported
        Get

            Return m_coreVersionSupported
        End Get
    End Property

    ''' <summary>
    ''' Reads straight through the data manager, so it needs InitializeObject to have run and fails
    ''' once Disconnect has set the data manager to Nothing; the same precondition holds for every
    ''' pass-through below.
    ''' </summary>
    Private ReadOnly Property DBVersion() As String Implements ICatalog.DBVersion
        Get

            Return m_dataManager.DBVersion
        End Get
    End Property

    Private ReadOnly Property DBVersionDate() As Date Implements ICatalog.DBVersionDate
        Get

            Return m_dataManager.DBVersionDate
        End Get
    End Property

    ''' <summary>
    ''' Returns the generic built by InitializeDefaultGeneric, or Nothing if no generic was found or
    ''' the catalog was disconnected.
    ''' </summary>
    Private ReadOnly Property DefaultGeneric() As ICatalogManager.IGeneric Implements ICatalog.DefaultGeneric
        Get

            Return m_defaultGeneric
        End Get
    End Property

    Private ReadOnly Property DotPEngine() As Interfaces.ProductCatalogs.IDotP Implements ICatalog.DotPEngine
        Get

            Return m_productCatalog.DotPEngine
        End Get
    End Property

    ''' <summary>
    ''' Interface view of the flag that the Friend Enabled setter controls; it can read True only
    ''' after that setter accepted it.
    ''' </summary>
    Private ReadOnly Property ICatalog_Enabled() As Boolean Implements ICatalog.Enabled
        Get

            Return m_enabled
        End Get
    End Property

    Friend Property Enabled() As Boolean
        Get

            Return m_enabled
        End Get
        Set(ByVal value As Boolean)

            '** When enabling/disabling ensure actions such as
            '** License and DB Version checks are used to establish
            '** if catalog is "Valid".

            On Error GoTo ErrorHandler

            Const ThisMethodName As String = "Catalog.ICatalog_Enabled(value)"

            ' Checks run in a fixed order and only the last branch honours the requested value.
            ' For example, with the core version supported but a data-manager StatusCode of 3,
            ' setting True still leaves the catalog disabled.
            If Not m_coreVersionSupported Then
                m_enabled = False
            ElseIf m_dataManager.StatusCode <> 0 Then
                m_enabled = False
            Else
                m_enabled = value
            End If

ErrorHandler_Exit:
            Exit Property

ErrorHandler:
            If ErrMustStop() Then Stop : Resume
            ' The requested value is passed along to the error report so the failing call can be
            ' identified.
            HuntERR31.ErrorIn(ThisMethodName, value)
            Resume ErrorHandler_Exit
        End Set
    End Property

    ''' <summary>
    ''' Gets the Entities 
    ''' </summary>
    ''' <value>The Entities collection</value>
    ''' <returns>IEntityCollection</returns>
    Public ReadOnly Property Entities() As ICatalogManager.IEntityCollection Implements ICatalog.Entities
        Get

            ' Built on first read from the data manager and the catalog info under the shared
            ' lock; InitializeObject reads it to choose a default entity when exactly one exists.
            SyncLock (m_lockObject)
                If (m_entityCollection Is Nothing) Then

                    m_entityCollection = New EntityCollection(m_dataManager, m_productCatalog.CatalogInfo)

                End If

                Return m_entityCollection
            End SyncLock
        End Get
    End Property

    ''' <summary>
    '''  Clears the Entities 
    ''' </summary>
    Public Sub ClearEntities()

        SyncLock (m_lockObject)

            ' Only drops the reference; the next Entities read rebuilds it from the current data
            ' manager.
            m_entityCollection = Nothing
        End SyncLock
    End Sub

    Private ReadOnly Property HasBookCodes() As Boolean Implements ICatalog.HasBookCodes
        Get
            SyncLock (m_lockObject)

                If Not m_hasBookCodes.HasValue Then
                    ' Counts book codes once and caches whether the count is above zero; a count
                    ' of 0 caches False until ClearHasBookCodes or Disconnect resets it.
                    m_hasBookCodes = m_dataManager.GetBookCodeCount > 0
                End If
                Return m_hasBookCodes
            End SyncLock
        End Get
    End Property

    Public Sub ClearHasBookCodes()
        SyncLock (m_lockObject)

            m_hasBookCodes = Nothing
        End SyncLock
    End Sub

    Private ReadOnly Property IncidentProdGroups() As ICatalogManager.IIncidentProductGroupCollection Implements ICatalog.IncidentProdGroups
        Get
            SyncLock (m_lockObject)
                ' The empty Then branch means an existing collection is reused as is; only a
                ' missing one is created and then initialised with the data manager and catalog
                ' info.
                If Not m_incidentProdGroupCollection Is Nothing Then
                Else
                    m_incidentProdGroupCollection = New IncidentProductGroupCollection
                    m_incidentProdGroupCollection.InitializeObject(m_dataManager, m_productCatalog.CatalogInfo)
                End If

                Return m_incidentProdGroupCollection
            End SyncLock
        End Get
    End Property

    Public Sub ClearIncidentProdGroups()
        SyncLock (m_lockObject)
            m_incidentProdGroupCollection = Nothing
        End SyncLock
    End Sub


    Private ReadOnly Property Index() As Integer Implements ICatalog.Index
        Get

            Return m_index
        End Get
    End Property

    Private ReadOnly Property MatchReferences() As ICatalogManager.IMatchReferenceCollection Implements ICatalog.MatchReferences
        Get
            SyncLock (m_lockObject)
                ' Built once under the lock and initialised from the data manager alone;
                ' ClearMatchReferences or Disconnect force a rebuild.
                If (m_matchReferenceCollection Is Nothing) Then
                    m_matchReferenceCollection = New MatchReferenceCollection
                    m_matchReferenceCollection.InitializeObject(m_dataManager)
                End If
                Return m_matchReferenceCollection

            End SyncLock
        End Get
    End Property

    Public Sub ClearMatchReferences()
        SyncLock (m_lockObject)
            m_matchReferenceCollection = Nothing
        End SyncLock
    End Sub

    Private ReadOnly Property PriceVersions() As ICatalogManager.IPriceVersionCollection Implements ICatalog.PriceVersions
        Get

            SyncLock (m_lockObject)
                ' Both price-version Try helpers and FindPriceVersion iterate this collection.
                ' LoadCustomerInfo and ClearCustomerInfo drop it after changing the data manager's
                ' customer data, so the next read rebuilds it with the new customer's ranges.
                If (m_priceVersionCollection Is Nothing) Then
                    m_priceVersionCollection = New PriceVersionCollection(m_dataManager)
                End If
                Return m_priceVersionCollection
            End SyncLock
        End Get
    End Property

    Public Sub ClearPriceVersions()
        SyncLock (m_lockObject)
            m_priceVersionCollection = Nothing
        End SyncLock

    End Sub

    Private ReadOnly Property SpecialRules() As Interfaces.ProductCatalogs.ISpecialRules Implements ICatalog.SpecialRules
        Get

            Return m_productCatalog.SpecialRules
        End Get
    End Property

    Private ReadOnly Property StatusDescription() As String Implements ICatalog.StatusDescription
        Get

            On Error GoTo ErrorHandler

            Const ThisMethodName As String = "Catalog.ICatalog_StatusDescription"

            ' Reasons are tested in a fixed order, so a catalog failing several checks reports
            ' only the first: core version, then data-manager status (with its own description),
            ' then the enabled flag.
            If Not m_coreVersionSupported Then
                Return "Disabled (newer core version required)"
            ElseIf m_dataManager.StatusCode <> 0 Then
                Return String.Format("Disabled ({0})", m_dataManager.StatusDescription)
            ElseIf Not m_enabled Then
                Return "Disabled (license file restriction)"
            Else
                Return "Enabled"
            End If

ErrorHandler_Exit:
            Exit Property

ErrorHandler:
            If ErrMustStop() Then Stop : Resume
            HuntERR31.ErrorIn(ThisMethodName)
            Resume ErrorHandler_Exit
        End Get
    End Property

    Private ReadOnly Property SupportsJAskAttrStd() As Boolean Implements ICatalog.SupportsJAskAttrStd
        Get

            Return m_dataManager.SupportsJAskAttrStd
        End Get
    End Property

    Private ReadOnly Property SupportsLeadTime() As Boolean Implements ICatalog.SupportsLeadTime
        Get

            Return m_supportsLeadTime
        End Get
    End Property

    Private ReadOnly Property Version1() As Version Implements ICatalog.Version
        Get

            Return m_version
        End Get
    End Property

    Private ReadOnly Property Visible() As Boolean Implements ICatalog.Visible
        Get

            ' A disabled catalog is never visible whatever the settings say; only an enabled one
            ' defers to the settings' Visible flag.
            If Not m_enabled Then
                Return False
            End If

            Return m_catalogSettings.Visible
        End Get
    End Property

#End Region

#Region "Object Properties Not on Interface"

    Public ReadOnly Property DataManager() As QuickQuote.Interfaces.ProductCatalogs.IDataManager Implements ICatalog.DataManager
        Get

            ' Returns Nothing after Disconnect, so callers holding this reference across a
            ' reconnect see the old manager.
            Return m_dataManager
        End Get
    End Property

    Public ReadOnly Property CatalogConfig() As Interfaces.ProductCatalogs.ICatalogInfo
        Get

            ' Same value as the interface's CatalogConfig but without the error handler;
            ' HasReplacementOrderGroup and the price-version fallback read it, so a failure here
            ' reaches the caller.
            Return m_productCatalog.CatalogInfo
        End Get
    End Property

    Public ReadOnly Property CacheManager() As ICacheManager Implements ICatalog.CacheManager
        Get

            Return m_cacheManager
        End Get
    End Property

    Public Property DefaultDatabasePath() As String
        Get

            Return m_defaultDatabasePath
        End Get
        Set(ByVal value As String)

            m_defaultDatabasePath = value
        End Set
    End Property

#End Region

#Region "Object Methods"

    ' Methods
    Public Sub ChangeCulture()

        'Unload all the items
        ClearProductLines()

        'Reload them with the new culture settings
        InitializeProductLines(MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License)

    End Sub

    Public Sub Disconnect() Implements ICatalog.Disconnect

        ' Puts the object back to its pre-initialisation state. It disables the catalog, drops the
        ' default generic and every lazy cache, then releases the data manager and disposes the
        ' product catalog. InitializeObject calls this first, so an instance can be reinitialised
        ' in place.
        m_enabled = False
        m_defaultGeneric = Nothing

        ClearEntities()
        ClearIncidentProdGroups()
        ClearHasBookCodes()
        ClearMatchReferences()
        ClearPriceVersions()
        ClearProductLines()


        m_dataManager = Nothing

        ' Guarded because InitializeObject calls Disconnect on a freshly constructed instance,
        ' when no product catalog has been set yet.
        If (m_productCatalog IsNot Nothing) Then

            m_productCatalog.Dispose()
            m_productCatalog = Nothing
        End If

    End Sub

    Friend Sub ClearCustomerInfo()

        ' The data manager discards its customer data, then the cached price versions are dropped
        ' so they are rebuilt without it.
        m_dataManager.ClearCustomerInfo()
        ClearPriceVersions()

    End Sub

    Friend Sub LoadCustomerInfo(ByVal customerInfoXml As String)

        ' Called by InitializeObject with the XML given there. The cached price versions are
        ' dropped afterwards so the next read reflects the newly loaded customer.
        m_dataManager.LoadCustomerInfo(customerInfoXml)
        ClearPriceVersions()

    End Sub

    Public Sub Reconnect() Implements ICatalog.Reconnect

        '** Causes the parent Collection to recreate this child
        m_parentCatalogCollection.ResetInnerProductCatalog(Me, m_initializationContext)

    End Sub

    Private Function CustomerHasPricDisc(ByVal customerNumber As String) As Boolean _
        Implements ICatalog.CustomerHasPricDisc

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_CustomerHasPricDisc(customerNumber)"

        ' If the data manager throws and control comes back from the handler, the function returns
        ' False.
        Return m_dataManager.GetCustomerHasPricDisc(customerNumber)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, customerNumber)
        Resume ErrorHandler_Exit
    End Function

    Private Function FindGeneric(ByVal genericItemId As String) As ICatalogManager.IGeneric Implements ICatalog.FindGeneric

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_FindGeneric(genericItemId)"

        Dim retVal As ICatalogManager.IGeneric = Nothing

        ' Searches only visible product lines, line by line and group by group. The two Exit For
        ' statements stop both loops at the first hit, so when an id appears twice the earliest
        ' visible line wins. A generic that lives only in a hidden line gives Nothing.
        For Each productLine As ProductLine In Me.ProductLines
            If productLine.Visible = True Then
                For Each productgroup As ICatalogManager.IProductGroup In productLine.ProductGroups
                    retVal = productgroup.Generics.Item(genericItemId)
                    If retVal IsNot Nothing Then Exit For
                Next
            End If
            If retVal IsNot Nothing Then Exit For
        Next

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, genericItemId)
        Resume ErrorHandler_Exit
    End Function

    Private Function FindProductGroup(ByVal productGroupId As String, _
                                      Optional ByVal genericItemId As String = Nothing) As ICatalogManager.IProductGroup _
        Implements ICatalog.FindProductGroup

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_FindProductGroup(productGroupId,genericItemId)"

        Dim retVal As ICatalogManager.IProductGroup = Nothing

        ' First pass looks the group id up in each visible line. Each iteration overwrites retVal,
        ' so the check after it stops at the first line that returns a group.
        For Each productLine As ProductLine In Me.ProductLines
            If productLine.Visible = True Then _
                retVal = productLine.ProductGroups.Item(productGroupId)
            If retVal IsNot Nothing Then Exit For
        Next

        ' Fallback when the id is unknown: find the generic, then retry with the generic's own
        ' group id. For example, an unknown group "X" with generic "G1" that sits in group "P2" of
        ' a visible line yields group P2.
        If retVal Is Nothing Then
            If Not String.IsNullOrEmpty(genericItemId) Then
                Dim foundGen As ICatalogManager.IGeneric
                foundGen = Me.FindGeneric(genericItemId)
                If foundGen IsNot Nothing Then
                    For Each productLine As ProductLine In Me.ProductLines
                        If productLine.Visible = True Then _
                            retVal = productLine.ProductGroups.Item(foundGen.ProductGroupID)
                        If retVal IsNot Nothing Then Exit For
                    Next
                End If
            End If
        End If

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {productGroupId, genericItemId})
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Get the End Rule Code for the given generic id
    ''' </summary>
    ''' <param name="genericItemId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetEndRuleCode(ByVal genericItemId As String) As String Implements ICatalog.GetEndRuleCode

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetEndRuleCode(genericItemId)"

        ' Looks up the codex description stored under the fixed category "end-rule-code" for this
        ' generic id.
        Return m_dataManager.GetCodexDescription("end-rule-code", genericItemId)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, genericItemId)
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Get the Energy Star Zone Code and Zipcode Elevation for a zip code
    ''' </summary>
    ''' <param name="zipCode"></param>
    ''' <param name="energyStarZoneCode"></param>
    ''' <param name="zipCodeElevation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetEnergyStarZoneData(ByVal zipCode As String,
                          ByRef energyStarZoneCode As String,
                          ByRef zipCodeElevation As Integer) As Boolean _
        Implements ICatalog.GetEnergyStarZoneData


        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetEnergyStarZoneData(zipCode,energyStarZoneCode,zipCodeElevation)"

        ' The two ByRef outputs are passed straight to the data manager. On a reported error the
        ' function returns False and the outputs hold whatever that call had left in them.
        Return m_dataManager.GetEnergyStarZoneData(zipCode, energyStarZoneCode, zipCodeElevation)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {zipCode, energyStarZoneCode, zipCodeElevation})
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Get Generics by entity, Product Group and Price Version
    ''' </summary>
    ''' <param name="entityId">Entity Identifier</param>
    ''' <param name="productGroupId">Product Group Identifier</param>
    ''' <param name="priceVersion">Price Version Identifier</param>
    ''' <returns>IGenericCollection</returns>
    ''' <remarks></remarks>
    Private Function GetGenericsByGroupID(ByVal entityId As String, ByVal productGroupId As String, _
                                          ByVal priceVersion As String, _
                                          ByVal customerNumber As String) As ICatalogManager.IGenericCollection _
        Implements ICatalog.GetGenericsByGroupID

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GenericsByGroupID(entityId,productGroupId,priceVersion,customerNumber)"

        ' Unlike FindGeneric, this scans every product line whether visible or not and returns a
        ' new collection that is never cached.
        Dim retVal As ICatalogManager.IGenericCollection = New GenericCollection()

        For Each prodLine As ProductLine In Me.ProductLines
            For Each prodGroup As ICatalogManager.IProductGroup In prodLine.ProductGroups
                ' "*" is matched exactly, while a real group id matches ignoring case. With "*",
                ' groups holding 3 and 2 generics, one of them hidden from the entity, give at
                ' most 4 results, fewer if the special rules refuse some.
                If String.Equals("*", productGroupId, StringComparison.Ordinal) OrElse String.Equals(productGroupId, prodGroup.ProductGroupID, StringComparison.OrdinalIgnoreCase) Then
                    For Each generic As ICatalogManager.IGeneric In prodGroup.Generics
                        If generic.IsVisibleToEntity(entityId) Then
                            ' The customer and price version only matter here, through the special
                            ' rules' permission check.
                            If Me.IsGenericPermitted(entityId, priceVersion, customerNumber, generic.GenericItemID) Then
                                retVal.AddGeneric(generic)
                            End If
                        End If
                    Next generic
                End If
            Next prodGroup
        Next prodLine

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, productGroupId, priceVersion, customerNumber})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetAdditChargeList() As ICatalogManager.IAdditChargeList Implements ICatalog.GetAdditChargeList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetAdditChargeList"

        ' A new list per call, built from the current data manager and never cached.
        Return New AdditChargeList(m_dataManager)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Function TryGetAskAttributeFormatInfo(ByVal genericName As String, ByVal attrName As String, ByRef format As String, ByRef factor As Integer) As Boolean Implements ICatalog.TryGetAskAttributeFormatInfo
        ' No error handler: any exception from the data manager reaches the caller directly.
        Return m_dataManager.TryGetAskAttributeFormatInfo(genericName, attrName, format, factor)

    End Function

    Private Function GetAttributeList(ByVal genericName As String) As List(Of Interfaces.Model.IAttribute) Implements ICatalog.GetAttributeList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetAttributeList(genericName)"

        Return m_dataManager.GetAttributeData(genericName)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, genericName)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetBomRefDeduction(ByVal concatField As String) As Double Implements ICatalog.GetBomRefDeduction

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBomRefDeduction(concatField)"

        ' Starts at zero and the Try call's Boolean result is ignored, so zero is what comes back
        ' whenever the call leaves the amount unset.
        Dim bomRefAmount As Double = 0

        m_dataManager.TryGetBomRefDeduction(concatField, bomRefAmount)

        Return bomRefAmount

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, concatField)
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Gets the generic, entity, response string, generic description and product group
    ''' for the given book code id.
    ''' </summary>
    Private Sub GetBookCodeDataByBookCodeID(ByVal operatingMode As OperatingModes, ByVal bookCodeID As String, Optional ByRef genericItemID As String = Nothing, Optional ByRef entityID As String = Nothing, Optional ByRef responseString As String = Nothing, Optional ByRef genericDescription As String = Nothing, Optional ByRef productGroupID As String = Nothing, Optional ByVal priceVersion As String = Nothing) Implements ICatalog.GetBookCodeDataByBookCodeID

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBookCodeDataByBookCodeID(bookCodeID,genericItemID,entityID,responseString,genericDescription,productGroupID,priceVersion)"

        ' The price version narrows the lookup; an absent book code comes back as Nothing.
        Dim booKCode = m_dataManager.GetBookCodeById(operatingMode, bookCodeID, priceVersion, False)

        ' The not-found path blanks all five outputs, so callers never see values left over from a
        ' previous call.
        If booKCode Is Nothing Then
            genericItemID = String.Empty
            entityID = String.Empty
            responseString = String.Empty
            genericDescription = String.Empty
            productGroupID = String.Empty

            Exit Sub
        End If

        genericItemID = booKCode.GenericName
        ' Receives the book code's ValidEntities text as stored, not a single entity id.
        entityID = booKCode.ValidEntities
        responseString = booKCode.ResponseString
        ' A book code can come back without a generic, and then the description and group are
        ' blanked rather than read.
        If booKCode.Generic Is Nothing Then
            genericDescription = String.Empty
            productGroupID = String.Empty
        Else
            genericDescription = booKCode.Generic.Description
            productGroupID = booKCode.Generic.ProductGroupId
        End If

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {bookCodeID, genericItemID, entityID, responseString, genericDescription, productGroupID, priceVersion})
        Resume ErrorHandler_Exit
    End Sub

    ''' <summary>
    ''' Builds up to three match values from the line item's MIDEVIO attributes and asks the catalog
    ''' for a book code graphic name. The name is returned only when that file exists in the
    ''' catalog's drawings folder, and the bare name is returned, not the combined path. A
    ''' Nothing line item or an empty generic id gives an empty string.
    ''' </summary>
    Private Function GetBookCodeGraphicName(ByVal lineItem As ILineItem, _
                                            ByVal matchAttr1 As String, _
                                            ByVal matchAttr2 As String, _
                                            ByVal matchAttr3 As String) As String _
        Implements ICatalog.GetBookCodeGraphicName

        '****************************************************************************
        Dim preMeasRefDwg As String
        '****************************************************************************

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBookCodeGraphicName(lineItem,matchAttr1,matchAttr2,matchAttr3)"

        ' On both the normal and the error path the function returns this variable from the exit
        ' label, so a reported error gives whatever it held at that moment, empty if the failure
        ' came first.
        Dim retVal As String = String.Empty

        If Not (lineItem Is Nothing) Then
            If Not String.IsNullOrEmpty(lineItem.GenericItemID) Then
                Dim matchValues(2) As String
                matchValues(0) = String.Empty
                matchValues(1) = String.Empty
                matchValues(2) = String.Empty

                '****************************************************
                ' Added so we have a generic available.
                '****************************************************
                Dim foundGeneric = Me.FindGeneric(lineItem.GenericItemID)
                ' Positions 0, 1 and 2 of this array pair with matchAttr1, matchAttr2 and
                ' matchAttr3 in that order.
                Dim matchAttributes() As String = foundGeneric.MatchAttributes()
                Dim prevMidevio As IAttribute = Nothing
                ' A match value stays empty when the line item lacks that MIDEVIO attribute, or
                ' when the attribute has no option keyed by the match value passed in. The
                ' option's SetCode, not its key, is what gets sent on.
                If lineItem.MIDEVIOAttributes.TryGetValue(matchAttributes(0), prevMidevio) AndAlso prevMidevio.MIDEVIOOptions.ContainsKey(matchAttr1) Then
                    matchValues(0) = prevMidevio.MIDEVIOOptions(matchAttr1).SetCode
                End If
                If lineItem.MIDEVIOAttributes.TryGetValue(matchAttributes(1), prevMidevio) AndAlso prevMidevio.MIDEVIOOptions.ContainsKey(matchAttr2) Then
                    matchValues(1) = prevMidevio.MIDEVIOOptions(matchAttr2).SetCode
                End If
                If lineItem.MIDEVIOAttributes.TryGetValue(matchAttributes(2), prevMidevio) AndAlso prevMidevio.MIDEVIOOptions.ContainsKey(matchAttr3) Then
                    matchValues(2) = prevMidevio.MIDEVIOOptions(matchAttr3).SetCode
                End If

                ' Positions that found no option are sent as empty strings, so the data manager
                ' still receives all three values.
                retVal = m_dataManager.GetBookCodeGraphicName( _
                                                   lineItem.GenericItemID, _
                                                   matchValues(0), _
                                                   matchValues(1), _
                                                   matchValues(2))

                ' Let's check if the graphic name we got above is a valid path and file name.
                ' If not, let's clear "retVal" because we don't want to return something
                ' that's useless.
                '*****************************************************************************
                If Not String.IsNullOrEmpty(retVal) Then
                    ' The drawings folder from the settings is joined with the returned name only
                    ' to test the file; the name alone is what the caller receives.
                    preMeasRefDwg = IO.Path.Combine(m_catalogSettings.DrawingsFolder, retVal)
                    If Not IO.File.Exists(preMeasRefDwg) Then
                        retVal = String.Empty
                    End If
                End If
            End If
        End If
ErrorHandler_Exit:
        Return retVal

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineItem, matchAttr1, matchAttr2, matchAttr3})
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' This method calls another BookCodeList function that matches existing codes
    ''' </summary>
    ''' <returns>IBookCodeList</returns>
    ''' <remarks></remarks>
    Private Function GetBookCodeListByPrefix(ByVal lineItem As ILineItem, _
                                             ByVal operatingMode As OperatingModes, _
                                             ByVal bookCodePrefix As String, _
                                             ByVal productGroupId As String, _
                                             ByVal priceVersion As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetBookCodeListByPrefix

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBookCodeListByPrefix(lineItem,bookCodePrefix,productGroupID,priceVersion)"

        ' Passes Nothing as the entity, so the full overload takes the entity from the line item
        ' or, without one, from the settings.
        Return Me.GetBookCodeListByPrefix(lineItem, operatingMode, bookCodePrefix, productGroupId, priceVersion, Nothing)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineItem, bookCodePrefix, productGroupId, priceVersion})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetBookCodeListByPrefix(ByVal lineItem As ILineItem, _
                                     ByVal operatingMode As OperatingModes, _
                                     ByVal bookCodePrefix As String, _
                                     ByVal productGroupId As String, _
                                     ByVal priceVersion As String, _
                                     ByVal entityId As String) As ICatalogManager.IBookCodeList _
       Implements ICatalog.GetBookCodeListByPrefix

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBookCodeListByPrefix(lineItem,bookCodePrefix,productGroupId,priceVersion,entityId)"

        Dim retVal As BookCodeList
        Dim selectedEntityId As String

        ' Entity precedence: an explicit entity id, then the line item's entity, then the
        ' settings' default entity.
        If Not String.IsNullOrEmpty(entityId) Then
            selectedEntityId = entityId
        ElseIf Not (lineItem Is Nothing) Then
            selectedEntityId = lineItem.EntityID
        Else
            selectedEntityId = m_catalogSettings.Entity
        End If

        retVal = New BookCodeList()
        ' The list holds the data manager, the special rules and the line item, and runs its
        ' prefix search when initialised here.
        retVal.InitializeObjectForPrefixSearch( _
                        m_dataManager, _
                        m_productCatalog.SpecialRules, _
                        lineItem, _
                        operatingMode, _
                        bookCodePrefix, _
                        productGroupId, _
                        priceVersion, selectedEntityId)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineItem, bookCodePrefix, productGroupId, priceVersion, entityId})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetBookCodeList(ByVal operatingMode As OperatingModes, ByVal entityId As String, ByVal genericItemId As String, ByVal priceVersion As String) As Model.IBookCodeList Implements ICatalog.GetBookCodeList
        Dim allBookCodes As Model.IBookCodeList
        Dim filteredList As Model.IBookCodeList

        Try

            ' An empty entity falls back to the settings' entity before the fetch, so the log line
            ' below shows the entity actually used.
            If String.IsNullOrEmpty(entityId) Then entityId = m_catalogSettings.Entity

            ' Fetches every book code for the generic first, then narrows the set. The skipped
            ' positional arguments of GetFilteredList keep their optional defaults.
            allBookCodes = m_dataManager.GetBookCodesByGeneric(genericItemId)

            filteredList = allBookCodes.GetFilteredList(m_dataManager, operatingMode, , , entityId, , priceVersion)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("Entity={0}, Generic={1}, Price version={2}", entityId, genericItemId, priceVersion), ex)
            ' Throw without an argument rethrows after logging and keeps the original stack trace.
            Throw
        End Try

        Return filteredList

    End Function

    Private Function GetBookCodeListByGenericItemID(ByVal operatingMode As OperatingModes, ByVal entityId As String, ByVal genericItemId As String, ByVal priceVersion As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetBookCodeListByGenericItemID

        '' Create a collection of bookcodes
        Dim retVal As ICatalogManager.IBookCodeList
        Try

            ' Same entity fallback as GetBookCodeList; the search itself runs inside the book code
            ' list when it is initialised.
            If String.IsNullOrEmpty(entityId) Then entityId = m_catalogSettings.Entity

            '' Create a collection of bookcodes
            Dim list As BookCodeList = New BookCodeList()
            list.InitializeObjectForGenericSearch(m_dataManager, m_productCatalog.SpecialRules, operatingMode, genericItemId, priceVersion, entityId)
            retVal = list
        Catch ex As Exception
            m_logger.ErrorException(String.Format("Entity={0}, Generic={1}, Price version={2}", entityId, genericItemId, priceVersion), ex)
            Throw
        End Try

        Return retVal
    End Function

    Private Function GetBookCodeListByProductGroupID(ByVal lineItem As ILineItem, ByVal operatingMode As OperatingModes, ByVal productGroupId As String, ByVal priceVersion As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetBookCodeListByProductGroupID

        ' Get bookcode lists by price version, product group

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBookCodeListByProductGroupID(lineItem,productGroupId,priceVersion)"

        Dim entityId As String
        ' A non-Nothing line item supplies its entity even when that entity is empty; only a
        ' missing line item falls back to the settings' entity.
        If Not (lineItem Is Nothing) Then
            entityId = lineItem.EntityID
        Else
            entityId = m_catalogSettings.Entity
        End If

        Return Me.GetBookCodeListByProductGroupID(lineItem, operatingMode, productGroupId, priceVersion, entityId)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineItem, productGroupId, priceVersion})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetBookCodeListByProductGroupID(ByVal lineItem As ILineItem, _
                                                                            ByVal operatingMode As OperatingModes, _
                                                                            ByVal productGroupId As String, _
                                                                            ByVal priceVersion As String, _
                                                                            ByVal entityId As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetBookCodeListByProductGroupID

        ' Get bookcode lists by price version, product group

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetBookCodeListByProductGroupID(lineItem,productGroupId,priceVersion,entityId)"

        Dim retVal As BookCodeList
        retVal = New BookCodeList()
        ' Unlike the prefix search, the caller's entity is used as given here, with no fallback in
        ' this overload.
        retVal.InitializeObjectForProductGroupSearch( _
                        m_dataManager, _
                        m_productCatalog.SpecialRules, lineItem, _
                        operatingMode, productGroupId, priceVersion, entityId)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineItem, productGroupId, priceVersion, entityId})
        Resume ErrorHandler_Exit
    End Function

    Public Function GetChargeCustForCustNo(ByVal customerNumber As String, ByVal entity As String) As String Implements ICatalog.GetChargeCustForCustNo

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.GetChargeCustForCustNo(customerNumber)"

        ' Only the customer number goes into the error report, although the entity is also passed
        ' to the data manager.
        Return m_dataManager.GetChargeCustForCustNo(customerNumber, entity)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, customerNumber)
        Resume ErrorHandler_Exit
    End Function

    Public Function GetCurrentPriceVersionByCustomerNumber(ByVal entityId As String, _
                                                                    ByVal customerNumber As String) _
     As ICatalogManager.IPriceVersion Implements ICatalog.GetCurrentPriceVersionByCustomerNumber
        Try
            ' This overload uses the price version from the settings and turns on the date check,
            ' so expired ranges are ignored in the first stage.
            Return Me.GetCurrentPriceVersionByCustomerNumber(entityId, m_catalogSettings.PriceVersion, customerNumber, True)
        Catch ex As Exception
            m_logger.ErrorException("entityId: " & entityId, ex)
            Throw
        End Try
    End Function

    Public Function GetCurrentPriceVersionByCustomerNumber(ByVal entityId As String, ByVal priceVersion As String, _
                                                                    ByVal customerNumber As String) _
        As ICatalogManager.IPriceVersion Implements ICatalog.GetCurrentPriceVersionByCustomerNumber
        Try
            ' Takes the caller's price version and turns the date check off, so in the first stage
            ' even expired ranges can match.
            Return Me.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersion, customerNumber, False)
        Catch ex As Exception
            m_logger.ErrorException("entityId: " & entityId, ex)
            Throw
        End Try
    End Function

    Public Function GetCurrentPriceVersionByCustomerNumber(ByVal entityId As String, ByVal priceVersion As String, _
                                                                    ByVal customerNumber As String, ByVal checkDates As Boolean) _
        As ICatalogManager.IPriceVersion Implements ICatalog.GetCurrentPriceVersionByCustomerNumber

        ' Declared outside the Try so the log line in the Catch can include the charge customer.
        Dim chargeCust As String = String.Empty

        Try
            Dim license As ICatalogManager.ILicense = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License

            Dim retPriceVersion As PriceVersion = Nothing

            ' The charge customer gives a second customer to try between the customer's own ranges
            ' and the wildcard ranges.
            chargeCust = Me.GetChargeCustForCustNo(customerNumber, entityId)

            If Not String.IsNullOrEmpty(priceVersion) Then
                ' First stage, only when a price version is given, keeps this order: customer with
                ' entity, customer with "*", charge customer, then "*" customer. For customer C1,
                ' charge customer C9, entity E and code PV, the tries are (PV,C1,E), (PV,C1,*),
                ' (PV,C9,E), (PV,C9,*), (PV,*,E), (PV,*,*).
                If TryGetPriceVersionByPriceVersionCustomerAndEntity(priceVersion, customerNumber, entityId, checkDates, retPriceVersion) Then
                    Return retPriceVersion
                ElseIf TryGetPriceVersionByPriceVersionCustomerAndEntity(priceVersion, customerNumber, "*", checkDates, retPriceVersion) Then
                    Return retPriceVersion
                End If
                ' The charge customer is tried only when it exists and differs from the customer
                ' ignoring case; "c1" against "C1" skips this block.
                If Not String.IsNullOrEmpty(chargeCust) AndAlso Not String.Equals(customerNumber, chargeCust, StringComparison.OrdinalIgnoreCase) Then
                    If TryGetPriceVersionByPriceVersionCustomerAndEntity(priceVersion, chargeCust, entityId, checkDates, retPriceVersion) Then
                        Return retPriceVersion
                    ElseIf TryGetPriceVersionByPriceVersionCustomerAndEntity(priceVersion, chargeCust, "*", checkDates, retPriceVersion) Then
                        Return retPriceVersion
                    End If
                End If
                If TryGetPriceVersionByPriceVersionCustomerAndEntity(priceVersion, "*", entityId, checkDates, retPriceVersion) Then
                    Return retPriceVersion
                ElseIf TryGetPriceVersionByPriceVersionCustomerAndEntity(priceVersion, "*", "*", checkDates, retPriceVersion) Then
                    Return retPriceVersion
                ElseIf retPriceVersion Is Nothing Then
                    ' Checks the license's price versions for this company EPC id. A
                    ' case-insensitive match builds a PriceVersion with "*" for customer, entity
                    ' and the remaining field.
                    Dim availablePriceVersions As List(Of String) = license.GetPriceVersions(Me.CatalogConfig.CompanyEPCID)
                    If availablePriceVersions IsNot Nothing Then
                        For Each pricever As String In availablePriceVersions
                            If String.Equals(pricever, priceVersion, StringComparison.OrdinalIgnoreCase) Then
                                retPriceVersion = New PriceVersion("License price version", Date.MaxValue, Date.MinValue, pricever, "*", "*", "*")
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            If retPriceVersion Is Nothing Then
                ' Still nothing found: the license's single price version for the company is used
                ' to build the same kind of PriceVersion.
                priceVersion = license.GetPriceVersion(Me.m_productCatalog.CatalogInfo.CompanyEPCID)
                If Not String.IsNullOrEmpty(priceVersion) Then
                    retPriceVersion = New PriceVersion("License price version", Date.MaxValue, Date.MinValue, priceVersion, "*", "*", "*")
                End If
            End If

            ' Second stage ignores the version code and picks the range by customer and entity, in
            ' the same customer, charge customer, wildcard order. Each helper sets its ByRef
            ' output to Nothing before searching, so retPriceVersion reflects only the most recent
            ' search.
            If TryGetPriceVersionByCustomerAndEntity(customerNumber, entityId, retPriceVersion) Then
                Return retPriceVersion
            ElseIf TryGetPriceVersionByCustomerAndEntity(customerNumber, "*", retPriceVersion) Then
                Return retPriceVersion
            End If
            If Not String.IsNullOrEmpty(chargeCust) AndAlso Not String.Equals(customerNumber, chargeCust, StringComparison.OrdinalIgnoreCase) Then
                If TryGetPriceVersionByCustomerAndEntity(chargeCust, entityId, retPriceVersion) Then
                    Return retPriceVersion
                ElseIf TryGetPriceVersionByCustomerAndEntity(chargeCust, "*", retPriceVersion) Then
                    Return retPriceVersion
                End If
            End If
            If TryGetPriceVersionByCustomerAndEntity("*", entityId, retPriceVersion) Then
                Return retPriceVersion
            ElseIf TryGetPriceVersionByCustomerAndEntity("*", "*", retPriceVersion) Then
                Return retPriceVersion
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId: {0}, priceVersion: {1}, customerNumber: {2}, checkDates: {3}, chargeCust: {4}", entityId, priceVersion, customerNumber, checkDates, chargeCust), ex)
            Throw
        End Try
        ' Reached when neither stage returned a range.
        Return Nothing
    End Function

    Private Function TryGetPriceVersionByPriceVersionCustomerAndEntity(ByVal priceVersionText As String, _
                                                                       ByVal customerNumber As String, _
                                                                       ByVal entityId As String, _
                                                                       ByVal checkDates As Boolean, _
                                                                       ByRef priceVersion As PriceVersion) As Boolean
        ' Cleared first so a False result always leaves Nothing in the output, whatever the caller
        ' passed in.
        priceVersion = Nothing
        ' Any empty argument ends the search. "*" is compared as a literal string, so it only
        ' matches ranges whose field is stored as "*".
        If String.IsNullOrEmpty(priceVersionText) OrElse String.IsNullOrEmpty(customerNumber) OrElse String.IsNullOrEmpty(entityId) Then Return False
        For Each pricev As PriceVersion In PriceVersions
            ' The empty Then branch skips expired ranges when dates are checked. Among the others,
            ' the first range in collection order whose code, customer and entity all match
            ' ignoring case wins.
            If checkDates AndAlso pricev.EndDate < Today() Then
            ElseIf String.Equals(pricev.VersionCode, priceVersionText, StringComparison.OrdinalIgnoreCase) AndAlso _
                   String.Equals(pricev.CustomerNumber, customerNumber, StringComparison.OrdinalIgnoreCase) AndAlso _
                   String.Equals(pricev.Entity, entityId, StringComparison.OrdinalIgnoreCase) Then
                priceVersion = pricev
                Return True
            End If
        Next
        Return False
    End Function

    Private Function TryGetPriceVersionByCustomerAndEntity(ByVal customerNumber As String, _
                                                           ByVal entityId As String, _
                                                           ByRef priceVersion As PriceVersion) As Boolean
        ' Cleared first so the result is only ever a range found in this search.
        priceVersion = Nothing
        If String.IsNullOrEmpty(customerNumber) OrElse String.IsNullOrEmpty(entityId) Then Return False
        For Each pricev As PriceVersion In PriceVersions
            ' Expired ranges are always skipped here, regardless of any date check the calling
            ' overload asked for.
            If pricev.EndDate < Today() Then
            ElseIf String.Equals(pricev.CustomerNumber, customerNumber, StringComparison.OrdinalIgnoreCase) AndAlso _
                   String.Equals(pricev.Entity, entityId, StringComparison.OrdinalIgnoreCase) Then
                ' A range ending before year 9999, the year of Date.MaxValue, wins at once. A
                ' range ending in year 9999 is kept only if nothing was held yet. For example,
                ' matches A ending in 9999 and then B ending next year give B, because A is stored
                ' first and B replaces it and stops the loop.
                If pricev.EndDate.Year < 9999 Then
                    priceVersion = pricev
                    Exit For
                ElseIf priceVersion Is Nothing Then
                    priceVersion = pricev
                End If
            End If
        Next
        Return priceVersion IsNot Nothing
    End Function

    Private Function GetCustomerResstrAttributesAndValues(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As Dictionary(Of String, String) Implements ICatalog.GetCustomerResstrAttributesAndValues

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.GetCustomerResstrAttributesAndValues(customerNumber,chargeCustomerNumber)"

        ' Both the customer and its charge customer go to the data manager, which returns the
        ' attribute-to-value dictionary.
        Return m_dataManager.GetCustomerResstrAttributesAndValues(customerNumber, chargeCustomerNumber)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {customerNumber, chargeCustomerNumber})
        Resume ErrorHandler_Exit
    End Function

    Private Sub GetCustomPriceRequiredData(ByVal entityId As String, ByVal genericItemId As String, ByRef maskType As String, ByRef mask As String) Implements ICatalog.GetCustomPriceRequiredData

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.GetCustomPriceRequiredData(entityId,genericItemId,maskType,mask)"

        ' Outputs are blanked first, so if the data manager leaves them untouched the caller gets
        ' empty strings rather than its old values.
        maskType = String.Empty
        mask = String.Empty

        m_dataManager.GetCustomPriceRequiredData(entityId, genericItemId, maskType, mask)

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, genericItemId, maskType, mask})
        Resume ErrorHandler_Exit

    End Sub

    Private Function GetDrawingName(ByVal lineItem As ILineItem) As String _
        Implements ICatalog.GetDrawingName

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetDrawingName(lineItem)"

        Return m_dataManager.GetDrawingName(lineItem)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, lineItem)
        Resume ErrorHandler_Exit
    End Function

    Private Sub GetDrawingRequiredData(ByVal entityId As String, ByVal genericItemId As String, _
                                       ByRef maskType As String, ByRef mask As String) _
        Implements ICatalog.GetDrawingRequiredData

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetDrawingRequiredData(entityId,genericItemId,maskType,mask)"

        ' Outputs are not pre-cleared here, unlike GetCustomPriceRequiredData, so values the data
        ' manager leaves untouched come back as the caller passed them.
        m_dataManager.GetDrawingRequiredData(entityId, genericItemId, maskType, mask)

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, genericItemId, maskType, mask})
        Resume ErrorHandler_Exit
    End Sub

    Private Function GetDrwgDrv(ByVal genericItemNo As String, ByVal drwgType As String) As ICatalogManager.IDrwgDrvList _
        Implements ICatalog.GetDrwgDrv

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetDrwgDrv(genericItemNo,drwgType)"

        ' A new list per call, filled from the data manager for this generic and drawing type.
        Dim retVal As DrwgDrvList = New DrwgDrvList()
        retVal.InitializeObject(m_dataManager, genericItemNo, drwgType)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemNo, drwgType})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetDrwgType(ByVal genericItemNo As String) As ICatalogManager.IDrwgTypeList _
        Implements ICatalog.GetDrwgType

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetDrwgType(genericItemNo)"

        Dim retVal As DrwgTypeList = New DrwgTypeList()
        retVal.InitializeObject(m_dataManager, genericItemNo)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, genericItemNo)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetDynamicLabel(ByVal lineItem As ILineItem, ByVal attributeName As String) As String Implements ICatalog.GetDynamicLabel
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetDynamicLabel(lineItem,attributeName)"

        'For example... for grapevine windows, short dim ID = 1200 and the Genneric = "GVDRGRPT1" from catalog - WD_DYNAMIC_LABEL (dynamiclabel is an integer)
        'we've got the dim ID from the configuration attribute #1119.
        'now get the four part labels (according to dim IDs) from the catalog (WD_DYNAMIC_LABEL) (interesting to see how our data is a part of WD_AATTRIBUTES)

        'When the cursor leaves any of the 4 part dim box field, get the four part labels - and wherever appropriate display them

        Dim retVal As String = String.Empty

        ' The line item must be set, because its generic id and the attribute name choose which
        ' label rows the data manager returns.
        Dim dimGenericName As String = lineItem.GenericItemID
        Dim dimButs1 As String = String.Empty
        Dim dimButs2 As String = String.Empty
        Dim dimButs3 As String = String.Empty
        Dim dynamicLabel As String = String.Empty

        Using idr As IDataReader = m_dataManager.GetDynamicLabelData(dimGenericName, attributeName)

            If idr IsNot Nothing Then

                Const attr1 As String = "attr1"
                ' Column ordinals are resolved once before reading, so each row is read by
                ' position.
                Dim attr1ID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, attr1)
                Const attr2 As String = "attr2"
                Dim attr2ID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, attr2)
                Const attr3 As String = "attr3"
                Dim attr3ID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, attr3)

                Const attrVal1 As String = "attr_val1"
                Dim attrVal1ID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, attrVal1)
                Const attrVal2 As String = "attr_val2"
                Dim attrVal2ID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, attrVal2)
                Const attrVal3 As String = "attr_val3"
                Dim attrVal3ID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, attrVal3)

                Const Label As String = "Label"
                Dim LabelID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(idr, Label)

                Dim sTempValue As String

                ' Each row names up to three attributes and the values they must hold. The first
                ' row whose three conditions all hold supplies the label.
                While idr.Read()
                    sTempValue = DataReaderFunctions.GetStringFromDataReader(idr, attr1ID)
                    If Not String.IsNullOrEmpty(sTempValue) Then
                        ' GetChar is handed the line item, the attribute name from the row and
                        ' dimButs1, and dimButs1 is then compared with the row's expected value.
                        DotPFunctions.GetChar(lineItem, sTempValue, dimButs1)
                    Else
                        ' An empty attribute column means the expected value must be empty too for
                        ' the row to match.
                        dimButs1 = String.Empty
                    End If

                    sTempValue = DataReaderFunctions.GetStringFromDataReader(idr, attr2ID)
                    If Not String.IsNullOrEmpty(sTempValue) Then
                        DotPFunctions.GetChar(lineItem, sTempValue, dimButs2)
                    Else
                        dimButs2 = String.Empty
                    End If

                    sTempValue = DataReaderFunctions.GetStringFromDataReader(idr, attr3ID)
                    If Not String.IsNullOrEmpty(sTempValue) Then
                        DotPFunctions.GetChar(lineItem, sTempValue, dimButs3)
                    Else
                        dimButs3 = String.Empty
                    End If

                    '** Now check the values against the linemenu values
                    Dim recordMatch As Boolean = True

                    ' Select Case against True runs the first Case whose expression is True. Any
                    ' one of the three values differing, ignoring case, skips to the next row.
                    ' Only when all three match does Case Else take the label and leave the loop.
                    Select Case recordMatch
                        Case Not String.Equals(dimButs1, DataReaderFunctions.GetStringFromDataReader(idr, attrVal1ID), StringComparison.OrdinalIgnoreCase)
                            Continue While
                        Case Not String.Equals(dimButs2, DataReaderFunctions.GetStringFromDataReader(idr, attrVal2ID), StringComparison.OrdinalIgnoreCase)
                            Continue While
                        Case Not String.Equals(dimButs3, DataReaderFunctions.GetStringFromDataReader(idr, attrVal3ID), StringComparison.OrdinalIgnoreCase)
                            Continue While
                        Case Else
                            dynamicLabel = DataReaderFunctions.GetStringFromDataReader(idr, LabelID)
                            Exit While
                    End Select

                End While

                ' Closed explicitly before the Using block disposes the reader.
                idr.Close()
            End If
        End Using

        ' Empty when no row matched or the data manager returned no reader.
        retVal = dynamicLabel

ErrorHandler_Exit:
        Return retVal

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineItem, attributeName})
        Resume ErrorHandler_Exit

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves an ItemCust record based on the itemCustId
    ''' </summary>
    ''' <param name="itemId">The id at which to retrieve</param>
    ''' <param name="entityId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function TryGetItemDataByItemID(ByVal itemId As String, _
                                            ByVal entityId As String, _
                                            ByRef genericItemId As String, _
                                            ByRef responseString As String, _
                                            ByRef attributeString As String, _
                                            ByRef uomCode As String, _
                                            ByRef description1 As String, _
                                            ByRef description2 As String, _
                                            ByRef leadtime As String, _
                                            ByRef statusCode As String, _
                                            ByRef midevioDescription As String, _
                                            ByRef midevioGenericItemId As String, _
                                            ByRef midevioGraphic As String, _
                                            ByRef midevioResStr As String) As Boolean _
    Implements ICatalog.TryGetItemDataByItemID

        Try
            Using idr As IDataReader = m_dataManager.GetItemDataByItemID(itemId, entityId)
                If idr IsNot Nothing Then
                    ' Only the first row is read; further rows for the same item id are ignored.
                    If idr.Read() Then
                        genericItemId = DataReaderFunctions.GetStringFromDataReader(idr, "generic_item_no")
                        responseString = DataReaderFunctions.GetStringFromDataReader(idr, "res_str")
                        attributeString = DataReaderFunctions.GetStringFromDataReader(idr, "attr_str")
                        uomCode = DataReaderFunctions.GetStringFromDataReader(idr, "uom_code")
                        leadtime = DataReaderFunctions.GetStringFromDataReader(idr, "lead_time")
                        statusCode = DataReaderFunctions.GetStringFromDataReader(idr, "status_code")

                        ' Two column layouts are supported. When a description1 column exists,
                        ' both descriptions are read as text. Otherwise the description1_lx_id and
                        ' description2_lx_id numbers are turned into strings by the data manager.
                        If (DataReaderFunctions.GetOrdinalFromDataReader(idr, "description1") >= 0) Then
                            description1 = DataReaderFunctions.GetStringFromDataReader(idr, "description1")
                            description2 = DataReaderFunctions.GetStringFromDataReader(idr, "description2")
                        Else
                            description1 = m_dataManager.GetStringForLxId(DataReaderFunctions.GetIntegerFromDataReader(idr, "description1_lx_id"))
                            description2 = m_dataManager.GetStringForLxId(DataReaderFunctions.GetIntegerFromDataReader(idr, "description2_lx_id"))
                        End If

                        '** Get the Item MIDEVIO data, if supported
                        If m_supportsItemMidevio Then
                            ' These columns are read only when InitializeObject found support for
                            ' item midevio data; otherwise the four outputs are set to empty
                            ' strings.
                            midevioDescription = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_description")
                            midevioGenericItemId = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_generic_item_no")
                            midevioGraphic = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_graphic")
                            midevioResStr = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_res_str")
                        Else
                            midevioDescription = String.Empty
                            midevioGenericItemId = String.Empty
                            midevioGraphic = String.Empty
                            midevioResStr = String.Empty
                        End If

                        Return True
                    End If

                End If
                ' Reached when there is no reader or no row; the ByRef outputs are then left
                ' exactly as the caller passed them.
                Return False
            End Using
        Catch ex As Exception
            ' The log line lists the inputs and every output as it stood when the failure
            ' happened, so a partly filled record is visible.
            Dim builder As New StringBuilder()
            With builder
                .Append("ICatalog_TryGetItemDataByItemID(")
                .AppendFormat("{0},", itemId)
                .AppendFormat("{0},", entityId)
                .AppendFormat("{0},", genericItemId)
                .AppendFormat("{0},", responseString)
                .AppendFormat("{0},", attributeString)
                .AppendFormat("{0},", uomCode)
                .AppendFormat("{0},", description1)
                .AppendFormat("{0},", description2)
                .AppendFormat("{0},", leadtime)
                .AppendFormat("{0},", statusCode)
                .AppendFormat("{0},", midevioDescription)
                .AppendFormat("{0},", midevioGenericItemId)
                .AppendFormat("{0},", midevioGraphic)
                .AppendFormat("{0},", midevioResStr)
                m_logger.ErrorException(.ToString(), ex)
            End With
            ' Unlike the other logging methods here, this one does not rethrow; a failure looks to
            ' the caller like a missing item.
            Return False
        End Try
    End Function

    Private Function GetIncidentFailureCodeList() As ICatalogManager.IIncidentFailCodeList Implements ICatalog.GetIncidentFailureCodeList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetIncidentFailureCodeList"

        Dim retVal As IncidentFailCodeList = New IncidentFailCodeList()
        ' A new list per call, filled from the data manager and never cached.
        retVal.InitializeObject(m_dataManager)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetIncidentProductGroupList() As ICatalogManager.IIncidentProductGroupList Implements ICatalog.GetIncidentProductGroupList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetIncidentProductGroupList"

        Dim retVal As IncidentProdGroupList = New IncidentProdGroupList()
        retVal.InitializeObject(m_dataManager)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a set of ItemCust records based on the attributeString
    ''' </summary>
    ''' <param name="custNo"></param>
    ''' <param name="entityId"></param>
    ''' <param name="attrStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetItemCustDataByAttrStr(ByVal custNo As String, ByVal entityId As String, ByVal attrStr As String) As _
            ICatalogManager.IItemCustList _
        Implements ICatalog.GetItemCustDataByAttrStr

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetItemCustDataByAttrStr(custNo,entityId,attrStr)"

        ' The four ItemCustList lookups differ only in which of the last three constructor
        ' arguments carry a filter. This one fills the attribute string and leaves the other two
        ' empty.
        Return New ItemCustList(m_dataManager, custNo, entityId, attrStr, String.Empty, String.Empty)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {custNo, entityId, attrStr})
        Resume ErrorHandler_Exit
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a set of ItemCust records based on custNo
    ''' </summary>
    ''' <param name="custNo"></param>
    ''' <param name="entityId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetItemCustDataByCustNo(ByVal custNo As String, ByVal entityId As String) As _
            ICatalogManager.IItemCustList _
        Implements ICatalog.GetItemCustDataByCustNo

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetItemCustDataByCustNo(custNo,entityId)"

        ' All three trailing filters are empty, so the list is selected by customer and entity
        ' alone.
        Return New ItemCustList(m_dataManager, custNo, entityId, String.Empty, String.Empty, String.Empty)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {custNo, entityId})
        Resume ErrorHandler_Exit
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a set of ItemCust records based on the genericItemId
    ''' </summary>
    ''' <param name="custNo"></param>
    ''' <param name="entityId"></param>
    ''' <param name="genericItemId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetItemCustDataByGeneric(ByVal custNo As String, ByVal entityId As String, _
                                              ByVal genericItemId As String) As ICatalogManager.IItemCustList _
        Implements ICatalog.GetItemCustDataByGeneric

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetItemCustDataByGeneric(custNo,entityId,genericItemId)"

        ' Same arguments as the customer-number lookup; the generic id is used only in the error
        ' report.
        Return New ItemCustList(m_dataManager, custNo, entityId, String.Empty, String.Empty, String.Empty)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {custNo, entityId, genericItemId})
        Resume ErrorHandler_Exit
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a set of ItemCust records based on the SKU
    ''' </summary>
    ''' <param name="custNo"></param>
    ''' <param name="entityId"></param>
    ''' <param name="sku"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetItemCustDataBySKU(ByVal custNo As String, ByVal entityId As String, _
                                          ByVal sku As String) As ICatalogManager.IItemCustList _
        Implements ICatalog.GetItemCustDataBySKU

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetItemCustData(custNo,entityId,sku)"

        ' Only the last filter argument is filled, with the SKU.
        Return New ItemCustList(m_dataManager, custNo, entityId, String.Empty, String.Empty, sku)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {custNo, entityId, sku})
        Resume ErrorHandler_Exit
    End Function

    Private Sub GetItemDataByGenericItemID(ByVal genericItemId As String, ByVal entityId As String, ByVal attributeString As String, ByRef itemId As String, ByRef responseString As String, ByRef uomCode As String, ByRef description1 As String, ByRef description2 As String, ByRef leadtime As String, ByRef statusCode As String, ByRef midevioDescription As String, ByRef midevioGenericItemId As String, ByRef midevioGraphic As String, ByRef midevioResStr As String) Implements ICatalog.GetItemDataByGenericItemID

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetItemDataByGenericItemID(genericItemId,entityId,attributeString,itemId,responseString,uomCode,description1,description2,leadtime,statusCode,midevioDescription,midevioGenericItemId,midevioGraphic,midevioResStr)"

        ' Attribute string, generic and entity together select the item; only the first row
        ' returned is used.
        Using idr As IDataReader = m_dataManager.GetItemDataByGenericItemID(genericItemId, entityId, attributeString)
            If idr IsNot Nothing Then
                ' With no row, every ByRef output keeps the value the caller passed in.
                If idr.Read() Then
                    itemId = DataReaderFunctions.GetStringFromDataReader(idr, "item_no")
                    responseString = DataReaderFunctions.GetStringFromDataReader(idr, "res_str")
                    uomCode = DataReaderFunctions.GetStringFromDataReader(idr, "uom_code")
                    leadtime = DataReaderFunctions.GetStringFromDataReader(idr, "lead_time")
                    statusCode = DataReaderFunctions.GetStringFromDataReader(idr, "status_code")

                    ' Same two description layouts as TryGetItemDataByItemID, detected by whether
                    ' a description1 column exists.
                    If (DataReaderFunctions.GetOrdinalFromDataReader(idr, "description1") >= 0) Then
                        description1 = DataReaderFunctions.GetStringFromDataReader(idr, "description1")
                        description2 = DataReaderFunctions.GetStringFromDataReader(idr, "description2")
                    Else
                        description1 = m_dataManager.GetStringForLxId(DataReaderFunctions.GetIntegerFromDataReader(idr, "description1_lx_id"))
                        description2 = m_dataManager.GetStringForLxId(DataReaderFunctions.GetIntegerFromDataReader(idr, "description2_lx_id"))
                    End If

                    '** Get the Item MIDEVIO data, if supported
                    If m_supportsItemMidevio Then
                        midevioDescription = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_description")
                        midevioGenericItemId = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_generic_item_no")
                        midevioGraphic = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_graphic")
                        midevioResStr = DataReaderFunctions.GetStringFromDataReader(idr, "midevio_res_str")
                    Else
                        midevioDescription = String.Empty
                        midevioGenericItemId = String.Empty
                        midevioGraphic = String.Empty
                        midevioResStr = String.Empty
                    End If
                End If
            End If
        End Using

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemId, entityId, attributeString, itemId, responseString, uomCode, description1, description2, leadtime, statusCode, midevioDescription, midevioGenericItemId, midevioGraphic, midevioResStr})
        Resume ErrorHandler_Exit
    End Sub

    Private Function GetItemSortName(ByVal itemId As String, ByVal entityId As String) As String Implements ICatalog.GetItemSortName
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetItemSortName(itemId,entityId)"

        Dim retVal As String = String.Empty

        ' Reuses the item-by-id query and takes only its sort_name column; empty when no row is
        ' found.
        Using idr As IDataReader = m_dataManager.GetItemDataByItemID(itemId, entityId)
            If idr IsNot Nothing AndAlso idr.Read() Then
                retVal = DataReaderFunctions.GetStringFromDataReader(idr, "sort_name")
            End If
        End Using

ErrorHandler_Exit:
        Return retVal

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {itemId, entityId})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetJAskAttrStdData(ByVal genericItemId As String, ByVal attributeName As String) As ICatalogManager.IStandardValueList Implements ICatalog.GetJAskAttrStdData

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetJAskAttrStdData(genericItemId,attributeName)"

        ' Builds the same StandardValueList, with the same arguments, as GetStandardValueList.
        Return New StandardValueList(m_dataManager, genericItemId, attributeName)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemId, attributeName})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetJSysDriverList(ByVal genericName As String) As List(Of Interfaces.Model.ISystemDriver) Implements ICatalog.GetJSysDriverList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetJSysDriverList(genericName)"

        ' Returns the data manager's system-driver list for the generic unchanged.
        Return m_dataManager.GetSystemDriverData(genericName)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, genericName)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetLeadTime(ByVal entityId As String, ByVal leadTimeCode As String) As Integer Implements ICatalog.GetLeadTime

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetLeadTime(entityId,leadTimeCode)"

        ' Gives 0 after Disconnect instead of failing, the only guard of this kind in the class.
        If m_dataManager Is Nothing Then Return 0

        Return m_dataManager.GetLeadTimeData(entityId, leadTimeCode)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, leadTimeCode})
        Resume ErrorHandler_Exit
    End Function

    Private Sub GetLineAttributeExclusionInfo(ByVal genericItemId As String, ByVal attributeId As Integer, _
                                              ByRef exclType As String, ByRef exclMask As String) Implements ICatalog.GetLineAttributeExclusionInfo
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetLineAttributeExclusionInfo(genericItemId,attributeId,exclType,exclMask)"

        ' Outputs start empty and stay empty when there is no option list or it has no pick
        ' options.
        exclType = String.Empty
        exclMask = String.Empty

        Dim optionList = m_dataManager.GetLineOptionList(genericItemId, attributeId)
        If optionList IsNot Nothing AndAlso optionList.PickOptions.Count > 0 Then
            ' Only the first pick option's exclusion type and mask are used; any further options
            ' are ignored.
            Dim pickOption = optionList.PickOptions(0)
            exclType = pickOption.ExclusionType
            exclMask = pickOption.ExclusionMask
            pickOption = Nothing
        End If

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemId, attributeId, exclType, exclMask})
        Resume ErrorHandler_Exit
    End Sub

    Private Function GetLineOptionList(ByVal genericItemId As String, ByVal attributeId As Integer) As Interfaces.Model.IPickOptionList Implements ICatalog.GetLineOptionList
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetLineOptionList(genericItemId,attributeId)"

        ' Same query as the exclusion lookup, but returning the whole option list.
        Return m_dataManager.GetLineOptionList(genericItemId, attributeId)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemId, attributeId})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetLocationList() As ICatalogManager.ILocationList Implements ICatalog.GetLocationList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetLocationList"

        Dim retVal As LocationList = New LocationList()
        ' A new list per call, filled from the data manager.
        retVal.InitializeObject(m_dataManager)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function


    Private Function GetMCAttributeDescriptionList() As ICatalogManager.IMassChangeAttributeDescriptionList Implements ICatalog.GetMCAttributeDescriptionList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMCAttributeDescriptionList"

        Dim retVal As MCAttrDescriptionList = New MCAttrDescriptionList()
        ' A new list per call, filled from the data manager.
        retVal.InitializeObject(m_dataManager)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetMCAttributeNamesList(ByVal isAttrDescription As String) As ICatalogManager.IMassChangeAttributeNamesList Implements ICatalog.GetMCAttributeNamesList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMCAttributeNamesList(isAttrDescription)"

        Dim retVal As MCAttrNamesList = New MCAttrNamesList()
        ' The flag goes unchanged to the list's initialisation.
        retVal.InitializeObject(m_dataManager, isAttrDescription)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        ' Unlike the other handlers here, this report passes HuntERR31.EA_NORERAISE with the
        ' argument.
        HuntERR31.ErrorIn(ThisMethodName, isAttrDescription, HuntERR31.EA_NORERAISE)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetGenericMassChangeRules() As List(Of Interfaces.Model.IGenericMassChangeRule) Implements ICatalog.GetGenericMassChangeRules

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetGenericMassChangeRules"

        Return m_dataManager.GetGenericMassChangeRules()

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetMCTransformedAttributeValue(ByVal attrName As String, ByVal currentValue As String, ByVal proposedValue As String) As String Implements ICatalog.GetMCTransformedAttributeValue

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMCTransformedAttributeValue(attrName,currentValue,proposedValue)"

        ' The attribute name, current value and proposed value go to the data manager, whose
        ' result is returned as given.
        Return m_dataManager.GetMCTransformedAttributeValue(attrName, currentValue, proposedValue)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {attrName, currentValue, proposedValue})
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Gets the Measurement description from the DW_PRINTDRAWXREF table
    ''' in order to populate a MullScreen Measurement Label
    ''' </summary>
    ''' <param name="LineItem">Current Line Item</param>
    ''' <returns>String measurment label</returns>
    ''' <remarks></remarks>
    Private Function GetMeasurementDescriptionForMullScreen(ByVal LineItem As ILineItem) As String Implements ICatalog.GetMeasurementDescriptionForMullScreen
        Dim retval As String = String.Empty
        Dim printDrawXRef As Interfaces.ProductCatalogs.IPrintDrawXRef = Nothing

        Try

            ' Any exception, including one from a Nothing cross reference, is swallowed without
            ' logging, so the caller just gets an empty description.
            printDrawXRef = m_productCatalog.GetPrintDrawXref(LineItem)
            retval = printDrawXRef.MullScreenMeasurementDescription

        Catch ex As Exception

        End Try

        Return retval

    End Function

    Private Function GetMullBookCodeListByGenericItemID(ByVal entityId As String, _
                                                  ByVal parentlineItem As ILineItem, _
                                                  ByVal productGroupId As String, _
                                                  ByVal priceVersion As String, _
                                                  ByVal sublineGenericItemId As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetMullBookCodeListByGenericItemID

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullBookCodeListByGenericDescription(entityId,parentLineItem,productGroupId,priceVersion,sublineGenericItemId)"

        ' The parent generic supplies its id and three match attributes, which restrict the mull
        ' book codes offered for the subline.
        Dim parentGeneric = Me.FindGeneric(parentlineItem.GenericItemID)

        ' An explicit entity wins, then the parent line item's entity, then the settings' default
        ' entity.
        If String.IsNullOrEmpty(entityId) Then
            If parentlineItem IsNot Nothing Then
                entityId = parentlineItem.EntityID
            Else
                entityId = m_catalogSettings.Entity
            End If
        End If

        Dim retVal = New BookCodeList()
        ' The search runs inside the book code list when it is initialised with the parent's match
        ' attributes and the subline generic id.
        retVal.InitializeObjectForMullGenericDescriptionSearch( _
                                m_dataManager, _
                                m_productCatalog.SpecialRules, _
                                parentlineItem, _
                                parentGeneric.GenericItemID, _
                                parentGeneric.MatchAttr1, _
                                parentGeneric.MatchAttr2, _
                                parentGeneric.MatchAttr3, _
                                productGroupId, _
                                priceVersion, _
                                entityId, _
                                sublineGenericItemId)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, parentlineItem, productGroupId, priceVersion, sublineGenericItemId})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetMullBookCodeListByPrefix(ByVal lineitem As ILineItem, ByVal parentLineItem As ILineItem, _
                                           ByVal bookCodePrefix As String, ByVal productGroupId As String, _
                      ByVal priceVersion As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetMullBookCodeListByPrefix

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullBookCodeListByPrefix(lineitem,parentLineItem,bookCodePrefix,productGroupId,priceVersion)"

        Dim parentGeneric = Me.FindGeneric(parentLineItem.GenericItemID)

        Dim entityId As String
        ' The subline item's entity wins over the parent's, and the settings' entity is the last
        ' resort.
        If lineitem IsNot Nothing Then
            entityId = lineitem.EntityID
        ElseIf parentLineItem IsNot Nothing Then
            entityId = parentLineItem.EntityID
        Else
            entityId = m_catalogSettings.Entity
        End If

        Dim retVal = New BookCodeList()
        ' The parent generic's id and match attributes are combined with the prefix inside the
        ' book code list's mull prefix search.
        retVal.InitializeObjectForMullPrefixSearch( _
                m_dataManager, _
                m_productCatalog.SpecialRules, _
                lineitem, _
                parentLineItem, _
                parentGeneric.GenericItemID, _
                parentGeneric.MatchAttr1, _
                parentGeneric.MatchAttr2, _
                parentGeneric.MatchAttr3, _
                productGroupId, _
                bookCodePrefix, _
                priceVersion, _
                entityId)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineitem, parentLineItem, bookCodePrefix, productGroupId, priceVersion})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetMullBookCodeListByProductGroupID(ByVal lineitem As ILineItem, ByVal parentLineItem As ILineItem, _
                     ByVal productGroupId As String, ByVal priceVersion As String) As ICatalogManager.IBookCodeList _
        Implements ICatalog.GetMullBookCodeListByProductGroupID

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullBookCodeListByProductGroupID(lineitem,parentLineItem,productGroupId,priceVersion)"

        Dim parentGeneric = Me.FindGeneric(parentLineItem.GenericItemID)

        Dim entityId As String
        ' Same entity precedence as the mull prefix search: subline item, then parent item, then
        ' settings.
        If lineitem IsNot Nothing Then
            entityId = lineitem.EntityID
        ElseIf parentLineItem IsNot Nothing Then
            entityId = parentLineItem.EntityID
        Else
            entityId = m_catalogSettings.Entity
        End If

        Dim retVal = New BookCodeList()
        retVal.InitializeObjectForMullProductGroupSearch( _
                               m_dataManager, _
                               m_productCatalog.SpecialRules, _
                               lineitem, _
                               parentLineItem, _
                               parentGeneric.GenericItemID, _
                               parentGeneric.MatchAttr1, _
                               parentGeneric.MatchAttr2, _
                               parentGeneric.MatchAttr3, _
                               productGroupId, _
                               priceVersion, _
                               entityId)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {lineitem, parentLineItem, productGroupId, priceVersion})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetMullRulePatternCode(ByVal entityId As String, ByVal genericItemId As String, ByRef mullPatternCode As String, ByRef mullPatternDescription As String) As Boolean Implements ICatalog.GetMullRulePatternCode

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullRulePatternCode(entityId,genericItemId,mullPatternCode,mullPatternDescription)"

        ' The pattern code and description come back through the ByRef arguments; the Boolean is
        ' the data manager's own result.
        Return m_dataManager.GetMullRulePatternCode(entityId, genericItemId, mullPatternCode, mullPatternDescription)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, genericItemId, mullPatternCode, mullPatternDescription})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetMullSubLineBookCodeList(ByVal bookCode As String) As ICatalogManager.IMullBookCodeList _
        Implements ICatalog.GetMullSubLineBookCodeList
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullSubLineBookCodeList(bookCode)"

        ' A new list per call for the given book code's sublines.
        Dim retVal As MullBookCodeList = New MullBookCodeList()
        retVal.InitializeObject(m_dataManager, bookCode)

        Return retVal

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, bookCode)
        Resume ErrorHandler_Exit
    End Function

    Private Sub GetMullSubLineData(ByVal genericItemId As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String, ByRef validGenerics As String, ByRef numberOfSubLines As String) Implements ICatalog.GetMullSubLineData

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullSubLineData(genericItemId,matchVal1,matchVal2,matchVal3,validGenerics,numberOfSubLines)"

        ' The valid generics and the subline count come back through the ByRef arguments as
        ' strings.
        m_dataManager.GetMullSubLineData(genericItemId, matchVal1, matchVal2, matchVal3, validGenerics, numberOfSubLines)

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemId, matchVal1, matchVal2, matchVal3, validGenerics, numberOfSubLines})
        Resume ErrorHandler_Exit
    End Sub

    Private Function GetMullValidationRules(ByVal lineitem As ILineItem) As Interfaces.ProductCatalogs.IMullValidationRules Implements ICatalog.GetMullValidationRules

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetMullValidationRules(lineitem)"

        ' Handled by the product catalog itself rather than the data manager.
        Return m_productCatalog.GetMullValidationRules(lineitem)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, lineitem)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetPickOptionList(ByVal pickCodeList As String) As IList(Of Interfaces.Model.IPickOptionList) Implements ICatalog.GetPickOptionList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetPickOptionList(pickCodeList)"

        ' The pick code list string is handed to the data manager unchanged.
        Return m_dataManager.GetPickOptionList(pickCodeList)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, pickCodeList)
        Resume ErrorHandler_Exit
    End Function

    Private Function GetPricingEngine(ByVal lineitem As ILineItem, ByVal operatingMode As OperatingModes) As Interfaces.ProductCatalogs.IPricingEngine Implements ICatalog.GetPricingEngine
        ' No error handler: exceptions from the product catalog reach the caller directly.
        Return m_productCatalog.GetPricingEngine(lineitem, operatingMode)

    End Function

    Private Function GetPrintDrawXref(ByVal lineitem As ILineItem) As Interfaces.ProductCatalogs.IPrintDrawXRef Implements ICatalog.GetPrintDrawXref

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetPrintDrawXref(lineitem)"

        ' Same cross reference the mull-screen measurement lookup reads, but failures here are
        ' reported through the handler.
        Return m_productCatalog.GetPrintDrawXref(lineitem)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, lineitem)
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Return a rule header based on a rule header code
    ''' </summary>
    ''' <param name="ruleCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRule(ByVal ruleCode As String) As Interfaces.Model.IRuleHeader Implements ICatalog.GetRule
        Try

            ' Always looks in the fixed "attributer" rule category.
            Return m_dataManager.GetRuleHeader("attributer", ruleCode)
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a list of rule headers based on a CSV rule header code
    ''' </summary>
    ''' <param name="ruleCodeList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRuleList(ByVal ruleCodeList As String) As List(Of Interfaces.Model.IRuleHeader) Implements ICatalog.GetRuleList
        Try
            Dim ruleCodes As New List(Of Interfaces.Model.IRuleHeader)

            If Not String.IsNullOrEmpty(ruleCodeList) Then
                ' Splits on commas without trimming. For "R1,,R2" the empty middle piece is
                ' skipped, and codes the data manager doesn't know are left out. An empty or
                ' Nothing input gives an empty list.
                Dim rules = ruleCodeList.Split(","c)

                Dim r As Interfaces.Model.IRuleHeader
                For Each rule In rules
                    r = Nothing
                    If Not String.IsNullOrEmpty(rule) Then
                        r = m_dataManager.GetRuleHeader("attributer", rule)
                    End If
                    ' Only rule headers actually found are added, so the result can be shorter
                    ' than the number of codes given.
                    If r Is Nothing = False Then ruleCodes.Add(r)
                Next
            End If

            Return ruleCodes
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a list of rule headers based on a rule Category, key1, key2, key3, key4, key5 search
    ''' </summary>
    ''' <param name="ruleCategory"></param>
    ''' <param name="key1"></param>
    ''' <param name="key2"></param>
    ''' <param name="key3"></param>
    ''' <param name="key4"></param>
    ''' <param name="key5"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRuleList(ByVal ruleCategory As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal key4 As String, ByVal key5 As String) As List(Of Interfaces.Model.IRuleHeader) Implements ICatalog.GetRuleList
        Try

            ' Category and five keys go to the data manager as given; an empty key is passed on,
            ' not skipped.
            Return m_dataManager.GetRuleHeaders(ruleCategory, key1, key2, key3, key4, key5)
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw
        End Try
    End Function

    Private Function GetServicePartGroups() As ICatalogManager.IServicePartGroupList Implements ICatalog.GetServicePartGroups

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetServicePartGroups"

        Dim retVal As ServicePartGroupList = New ServicePartGroupList()
        retVal.InitializeObject(m_dataManager)

ErrorHandler_Exit:
        ' The exit label returns the list on both paths, so after a reported error it may be
        ' partly initialised or Nothing.
        Return retVal

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Sub GetSKUData(ByVal custNo As String, ByVal entityId As String, _
                           ByVal sku As String, ByRef responseString As String) _
        Implements ICatalog.GetSKUData

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetSKUData(custNo,entityId,sku,responseString)"

        ' Starts empty and stays empty unless at least one matching item record is found.
        responseString = String.Empty

        Dim itemCust = m_dataManager.GetItemCustDataBySKU(custNo, entityId, sku)
        If itemCust IsNot Nothing AndAlso itemCust.Count > 0 Then
            ' Only the first matching record's response string is used.
            responseString = itemCust.Item(0).ResponseString
        End If

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {custNo, entityId, sku, responseString})
        Resume ErrorHandler_Exit
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method returns a filtered list of skus.
    ''' </summary>
    ''' <param name="entityId">The EntityID</param>
    ''' <param name="whsCode">The warehouse code required to identify the item.</param>
    ''' <param name="genericDescription">The generic description of the line item.</param>
    ''' <param name="description">The description of the line item entered by user.</param>
    ''' <param name="itemNumber">The SKU number entered by the user.</param>
    ''' <param name="productGroupId">The product group id of the line item.</param>
    ''' <param name="priceVersion">The price code of the line item.</param>
    ''' <returns>SKU List.</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetSKUList(ByVal entityId As String, ByVal whsCode As String, ByVal genericDescription As String, ByVal description As String, ByVal itemNumber As String, ByVal productGroupId As String, ByVal priceVersion As String) As ICatalogManager.ISkuList _
        Implements ICatalog.GetSKUList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetSKUList(entityId,whsCode,genericDescription,description,itemNumber,productGroupId,priceVersion)"

        Dim genericItemId As String = String.Empty

        ' Looked up without a generic id, so the group has to be in a visible product line or it
        ' isn't found.
        Dim productGroup = Me.FindProductGroup(productGroupId)
        Dim generic As ICatalogManager.IGeneric = Nothing
        If productGroup IsNot Nothing Then
            ' The generic description is used as the key into the group's generics, and only a
            ' match fills genericItemId; otherwise an empty id goes to the SKU search.
            generic = productGroup.Generics.Item(genericDescription)
        End If
        If generic IsNot Nothing Then
            genericItemId = generic.GenericItemID
        End If

        Dim retVal As SKUList = New SKUList()
        retVal.InitializeObject(m_dataManager, entityId, whsCode, genericItemId, description, itemNumber, productGroupId, priceVersion)

ErrorHandler_Exit:
        ' Returned from the exit label, so after a reported error the list may be partly
        ' initialised or Nothing.
        Return retVal

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, whsCode, genericDescription, description, itemNumber, productGroupId, priceVersion})
        Resume ErrorHandler_Exit
    End Function

    Private Function GetStandardValueList(ByVal genericItemId As String, ByVal attributeName As String) As ICatalogManager.IStandardValueList Implements ICatalog.GetStandardValueList

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_GetStandardValueList(genericItemId,attributeName)"

        Return New StandardValueList(m_dataManager, genericItemId, attributeName)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {genericItemId, attributeName})
        Resume ErrorHandler_Exit
    End Function

    Private Function HasIncidentProdGroups() As Boolean Implements ICatalog.HasIncidentProdGroups

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_HasIncidentProdGroups"

        ' Static locals in an instance method live as long as the instance, so the answer is
        ' computed on the first call and kept; neither Disconnect nor InitializeObject resets it.
        Static firstPass As Boolean = True
        Static found As Boolean = False

        If firstPass Then
            found = False
            Using igList As QuickQuote.Interfaces.CatalogManager.IIncidentProductGroupList = Me.GetIncidentProductGroupList()
                ' A successful first Read means at least one incident product group exists; the
                ' list is disposed by the Using block right after.
                If igList IsNot Nothing AndAlso igList.Read() Then
                    found = True
                End If
            End Using
            firstPass = False
        End If

        Return found

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Function HasReplacementOrderGroup() As Boolean Implements ICatalog.HasReplacementOrderGroup

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_HasIncidentProdGroups"

        ' Same once-per-instance caching as HasIncidentProdGroups.
        Static firstPass As Boolean = True
        Static found As Boolean = False

        If firstPass Then
            found = False
            ' Compares the catalog's TitanCatalogID with a fixed id, ignoring case.
            If String.Equals(CatalogConfig.TitanCatalogID, "JWDR", StringComparison.OrdinalIgnoreCase) Then
                found = True
            End If
            firstPass = False
        End If

        Return found

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    Private Function Icon1() As Icon Implements ICatalog.Icon

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_Icon"

        ' Read from the catalog info, so it needs a loaded product catalog.
        Return m_productCatalog.CatalogInfo.Icon

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

    ''' <summary>
    ''' Initialize the Discounts for the Catalog
    ''' </summary>
    ''' <param name="LoadAllDiscounts"></param>
    ''' <param name="license"></param>
    ''' <remarks></remarks>
    Public Sub InitializeDiscounts(Optional LoadAllDiscounts As Boolean = False, _
                                   Optional License As Interfaces.CatalogManager.ILicense = Nothing) Implements ICatalog.InitializeDiscounts

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_InitializeDiscounts(LoadAllDiscounts,License)"

        Dim Discounts As System.Collections.ArrayList = New ArrayList
        Dim label As System.Collections.ArrayList = New ArrayList
        Dim catalogCodeList As String = String.Empty
        ' Narrows the settings interface to the CatalogSettings created in InitializeObject, whose
        ' discount methods are not on the interface.
        Dim temp As CatalogSettings = m_catalogSettings

        ' Non-tiered catalogs get a fixed list of eight discount codes with a single "Std" label.
        ' Tiered catalogs collect their codes from the product lines' pricing groups.
        If m_productCatalog.CatalogInfo.DiscountStyle <> DiscountStyle.Tiered Then


            Discounts.Add("1")
            Discounts.Add("2")
            Discounts.Add("3")
            Discounts.Add("M")
            Discounts.Add("P")
            Discounts.Add("A")
            Discounts.Add("S")
            Discounts.Add("JW")

            label.Add("Std")

            ' Only enabled product lines have their Visible flag set here; disabled lines keep
            ' theirs.
            For Each p As ProductLine In Me.ProductLines
                If p.Enabled Then
                    p.Visible = IIf((Not String.IsNullOrEmpty(catalogCodeList)) AndAlso (0 = InStr(1, catalogCodeList, p.ProductLineID, CompareMethod.Text)), 0, 1)
                End If
            Next

        Else

            ' Includes a line's pricing groups when the line is visible, or every line's when
            ' LoadAllDiscounts is True.
            For Each p As ProductLine In Me.ProductLines
                If p.Visible OrElse LoadAllDiscounts Then

                    Dim sa() As String = p.PricingGroups()
                    For i As Integer = 0 To sa.Length - 1
                        Discounts.Add(sa(i).ToString())
                    Next i
                End If
            Next
            ' Assigns the same ArrayList, so codes and labels are one list from here on, and
            ' MigrateTieredDiscounts receives that list twice.
            label = Discounts
            temp.MigrateTieredDiscounts(Discounts, label)
        End If


        ' Both styles end here, handing the codes, labels, license and product lines to the
        ' settings.
        temp.InitializeDiscounts(Discounts, label, License, Me.ProductLines)

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {LoadAllDiscounts, License})
        Resume ErrorHandler_Exit

    End Sub

    ''' <summary>
    ''' Determines if the generic is permitted.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <param name="priceVersion"></param>
    ''' <param name="customerId"></param>
    ''' <param name="genericItemId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsGenericPermitted(ByVal entityId As String, ByVal priceVersion As String, ByVal customerId As String, ByVal genericItemId As String) As Boolean Implements ICatalog.IsGenericPermitted

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.IsGenericPermitted(entityId,priceVersion,customerId,genericItemId)"

        ' Decided by the product catalog's special rules.
        Return _
           m_productCatalog.SpecialRules.GenericIsPermittedForCustomer _
              (genericItemId, entityId, priceVersion, customerId)

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {entityId, priceVersion, customerId, genericItemId})
        Resume ErrorHandler_Exit
    End Function

    Private Function PricingGroupDescription(ByVal pricingGroup As String) As String Implements ICatalog.PricingGroupDescription
        On Error GoTo ErrorHandler

        Select Case True
            ' "1", "2" and "3" are formatted into the resource DiscountLabel, so "2" becomes that
            ' label with 2 inserted.
            Case pricingGroup = "1", pricingGroup = "2", pricingGroup = "3"
                Return String.Format(My.Resources.DiscountLabel, pricingGroup)
            ' "Std" matches ignoring case and uses the fixed standard label; every other code is
            ' described by the data manager.
            Case String.Equals(pricingGroup, "Std", StringComparison.OrdinalIgnoreCase)
                Return My.Resources.StandardDiscountLabel
            Case Else
                Return m_dataManager.GetDescriptionByPricingGroup(pricingGroup)
        End Select

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn("MIDEVIOEngine.PricingGroupDescription(pricingGroup)", pricingGroup)
        Resume ErrorHandler_Exit
    End Function

    Public ReadOnly Property ProductLines() As ProductLineCollection
        Get
            On Error GoTo ErrorHandler

            ' Built on first read under the shared lock; the collection gets this catalog and the
            ' current data manager.
            SyncLock (m_lockObject)

                If m_productLineCollection Is Nothing Then
                    m_productLineCollection = New ProductLineCollection(Me, m_dataManager)
                End If
                Return m_productLineCollection
            End SyncLock

ErrorHandler_Exit:
            Exit Property

ErrorHandler:
            If ErrMustStop() Then Stop : Resume
            HuntERR31.ErrorIn("Catalog.ProductLines")
            Resume ErrorHandler_Exit
        End Get
    End Property

    Private ReadOnly Property ICatalog_ProductLines() As ICatalogManager.IProductLineCollection Implements ICatalog.ProductLines
        Get
            ' Interface view of the same lazily built collection.
            Return Me.ProductLines
        End Get
    End Property

    Public Sub ClearProductLines()

        SyncLock (m_lockObject)

            ' Dropping the reference also drops the lines' Enabled and Visible flags, which must
            ' be set again, for example through InitializeProductLines as ChangeCulture does.
            m_productLineCollection = Nothing
        End SyncLock

    End Sub

    Private Function SmallIcon() As System.Drawing.Icon Implements ICatalog.SmallIcon

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.ICatalog_SmallIcon"

        Return m_productCatalog.CatalogInfo.SmallIcon

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Function

#End Region

#End Region

#Region "Initialization Methods (For ICatalog)"

    Friend Sub InitializeObject(ByVal index As Integer, ByVal catalog As Interfaces.ProductCatalogs.ICatalog, ByVal settings As QuickQuote.Interfaces.ISettings, ByVal customerInfoXml As String)

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.InitializeObject(index,catalog,settings,customerInfoXml)"

        ' Clears everything from any previous catalog first, which also leaves the catalog
        ' disabled; nothing in this method turns it back on.
        Me.Disconnect()

        m_index = index
        m_productCatalog = catalog
        ' The data manager comes from the product catalog, so both always describe the same loaded
        ' catalog.
        m_dataManager = catalog.DataManager
        ' Settings are rebuilt for each catalog load from the shared settings and this catalog.
        m_catalogSettings = New CatalogSettings(settings, catalog)
        m_version = m_productCatalog.CatalogInfo.Version

        ' An unsupported core version or a non-zero data-manager status leaves early and skips
        ' everything below, including the midevio and lead-time flags.
        If Not Me.CheckCoreVersion(m_productCatalog) Then
            m_enabled = False
            GoTo ErrorHandler_Exit
        End If

        '* Now validate version number (we do not need to open the connection at this time, just
        ' the version number of that database
        '  Since version is part of DB name, we need an open DB to get the version number
        If m_dataManager.StatusCode <> 0 Then
            m_enabled = False
            GoTo ErrorHandler_Exit
        End If

        Dim productLine As ProductLine
        ' Without a saved list, every product line id is joined between commas. Lines "A" and "B"
        ' give ",A,B,", and no lines leaves only the opening comma, so the list becomes empty.
        If String.IsNullOrEmpty(m_catalogSettings.CatalogCodeList) Then
            Dim builder As New StringBuilder()
            builder.Append(","c)
            For Each productLine In Me.ProductLines
                builder.Append(productLine.ProductLineID)
                builder.Append(","c)
            Next
            If builder.Length = 1 Then
                m_catalogSettings.CatalogCodeList = String.Empty
            Else
                m_catalogSettings.CatalogCodeList = builder.ToString()
            End If
            builder = Nothing
        End If

        ' Customer info is loaded before the default generic and entity are chosen; loading it
        ' also drops cached price versions.
        Me.LoadCustomerInfo(customerInfoXml)
        Me.InitializeDefaultGeneric()

        ' An empty settings entity is filled in only when the catalog has exactly one entity; with
        ' several it stays empty.
        If String.IsNullOrEmpty(m_catalogSettings.Entity) Then
            If Me.Entities.Count = 1 Then
                m_catalogSettings.Entity = Me.Entities.Item(0).EntityID
            End If
        End If

        ' These are read last, so the item MIDEVIO outputs stay empty until initialisation gets
        ' this far.
        m_supportsItemMidevio = m_dataManager.SupportsItemMidevio
        m_supportsLeadTime = m_dataManager.SupportsLeadTime

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, New Object() {index, catalog, settings, customerInfoXml})
        Resume ErrorHandler_Exit
    End Sub

    Public Sub InitializeProductLines(ByVal license As Interfaces.CatalogManager.ILicense)

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.InitializeProductLines(license)"

        Dim valid As Boolean
        Dim productLine As ProductLine
        Dim enabledProductLineCount As Integer
        Dim singleProductLineId As String = String.Empty

        enabledProductLineCount = 0
        ' Each line is enabled only if the license accepts it for this company EPC id. The count
        ' and the last enabled id are kept for the single-line default below.
        For Each productLine In Me.ProductLines
            valid = license.IsProductLineValid(m_productCatalog.CatalogInfo.CompanyEPCID, productLine.ProductLineID)
            productLine.Enabled = valid

            If productLine.Enabled Then
                enabledProductLineCount = enabledProductLineCount + 1
                singleProductLineId = productLine.ProductLineID
            End If

        Next

        ' With no licensed line, the whole catalog is disabled and the saved selection is wiped.
        If enabledProductLineCount = 0 Then
            m_enabled = False
            m_catalogSettings.CatalogCodeList = String.Empty
            GoTo ErrorHandler_Exit
        End If

        '** Verify settings from last quote are still valid, reset if necessary
        Dim CatArray() As String = m_catalogSettings.CatalogCodeList.Split(","c)

        ' Splitting ",A,B," gives empty first and last pieces, which are skipped. Each real id the
        ' license rejects is removed with its comma, so ",A,B," with B rejected becomes ",A,".
        For i As Integer = 0 To CatArray.Length - 1
            If Not String.IsNullOrEmpty(CatArray(i)) Then
                valid = license.IsProductLineValid(m_productCatalog.CatalogInfo.CompanyEPCID, CatArray(i))

                If Not valid Then m_catalogSettings.CatalogCodeList = _
                       Replace(m_catalogSettings.CatalogCodeList, "," & CatArray(i) & ",", ",")
            End If
        Next

        ' A lone comma means every saved id was removed. With exactly one enabled line that line
        ' becomes the selection and is made visible; otherwise the selection is cleared.
        If m_catalogSettings.CatalogCodeList = "," Then
            '** Initial selection, first try it by making visible all catalogs that match 
            '    the previous selection
            '** If none, default to the only one or none
            If enabledProductLineCount = 1 Then
                m_catalogSettings.CatalogCodeList = "," & singleProductLineId & ","
                ProductLines.Item(singleProductLineId).Visible = True
            Else
                m_catalogSettings.CatalogCodeList = String.Empty
            End If
        ElseIf Not String.IsNullOrEmpty(m_catalogSettings.CatalogCodeList) Then
            '**Set previously selected Product Lines to visible
            For Each productline In ProductLines
                ' Enabled lines are visible only when ",id," appears in the saved list; the
                ' surrounding commas keep id "A" from matching inside "AB".
                If productline.Enabled Then
                    productline.Visible = Not (0 = InStr(1, m_catalogSettings.CatalogCodeList, "," & productline.ProductLineID & ","))
                End If
            Next productline
        End If

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, license)
        Resume ErrorHandler_Exit
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Starting in Quick Quote version 2.20.900 we needed to be able to 
    ''' support catalog creators being able to disable older versions of 
    ''' QQ using a core-version compatibility flag in the catalog that 
    ''' matched QQ's version. This allows us to not worry about backwards 
    ''' (compatibility) changes.
    ''' </summary>
    ''' <param name="catalog"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckCoreVersion(ByVal catalog As Interfaces.ProductCatalogs.ICatalog) As Boolean

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.CheckCoreVersion(catalog)"

        ' A catalog that doesn't implement IVersionCheck is treated as compatible.
        Dim vc As Interfaces.IVersionCheck = TryCast(catalog, Interfaces.IVersionCheck)

        If vc Is Nothing Then
            m_coreVersionSupported = True
        Else
            ' The application's version is what the catalog checks against; the result is stored
            ' for the Enabled setter and StatusDescription.
            m_coreVersionSupported = vc.CheckCoreVersion(My.Application.Info.Version)
        End If

        Return m_coreVersionSupported

ErrorHandler_Exit:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName, catalog)
        Resume ErrorHandler_Exit
    End Function

    Private Sub InitializeDefaultGeneric()

        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "Catalog.InitializeDefaultGeneric"

        ' Only the first entry of the generics listed for this product group is used, in the order
        ' the returned collection enumerates.
        Dim genericList = m_dataManager.GetGenericsByProductGroup("F")

        If genericList IsNot Nothing AndAlso genericList.Count > 0 Then
            Dim generic As KeyValuePair(Of String, Model.IGeneric)
            For Each generic In genericList
                ' The default generic is built with this catalog, the data manager and no product
                ' group.
                m_defaultGeneric = New Generic(Me, m_dataManager, Nothing, generic.Value)
                Exit For
            Next
        End If

ErrorHandler_Exit:
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Stop : Resume
        HuntERR31.ErrorIn(ThisMethodName)
        Resume ErrorHandler_Exit
    End Sub

#End Region

    ''' <summary>
    ''' Finds a Price Version Range
    ''' that matches the best criteria for the given priceVersion, customerNumber, and entityId.
    ''' </summary>
    ''' <param name="priceVersion"></param>
    ''' <param name="customerNumber"></param>
    ''' <param name="entityId"></param>
    ''' <param name="selectDefaultIfNotFound"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindPriceVersion(ByVal priceVersion As String, ByVal customerNumber As String, ByVal entityId As String,
                               ByVal selectDefaultIfNotFound As Boolean) As ICatalogManager.IPriceVersion _
        Implements ICatalog.FindPriceVersion
        Try
            ' Candidate ranges are gathered tier by tier and the search stops at the first tier
            ' with any valid range. The order is customer with entity, customer with "*", charge
            ' customer with entity, charge customer with "*", "*" with entity, "*" with "*", then
            ' "MASTER" with entity and with "*".
            Dim matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(customerNumber, entityId, True)
            If matchingPriceVersions.Count = 0 Then
                matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(customerNumber, "*", True)
            End If
            If matchingPriceVersions.Count = 0 Then
                ' The charge customer is looked up and tried whether or not it differs from the
                ' customer.
                Dim chargeCust = Me.GetChargeCustForCustNo(customerNumber, entityId)
                matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(chargeCust, entityId, True)
                If matchingPriceVersions.Count = 0 Then
                    matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(chargeCust, "*", True)
                End If
            End If
            If matchingPriceVersions.Count = 0 Then
                matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity("*", entityId, True)
                If matchingPriceVersions.Count = 0 Then
                    matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity("*", "*", True)
                End If
            End If
            If matchingPriceVersions.Count = 0 Then
                matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity("MASTER", entityId, True)
                If matchingPriceVersions.Count = 0 Then
                    matchingPriceVersions = Me.PriceVersions.GetValidPriceVersionsByCustomerAndEntity("MASTER", "*", True)
                End If
            End If

            ' Only the tier that produced candidates is searched for the version code, ignoring
            ' case. If customer C1 has ranges but none with code PV, wildcard ranges coded PV are
            ' never reached.
            If matchingPriceVersions.Count > 0 Then

                For Each priceVer As ICatalogManager.IPriceVersion In matchingPriceVersions
                    If String.Equals(priceVer.VersionCode, priceVersion, StringComparison.OrdinalIgnoreCase) Then
                        Return priceVer
                    End If
                Next
            End If

            If selectDefaultIfNotFound Then

                ' When the code isn't in that tier and a default is wanted, the tier's first range
                ' is returned; otherwise the function returns Nothing.
                If matchingPriceVersions IsNot Nothing AndAlso matchingPriceVersions.Count > 0 Then

                    Return matchingPriceVersions.Item(0)
                End If
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("priceVersion={0}, customerNumber={1}, entityId={2}, selectDefaultIfNotFound={3}", priceVersion, customerNumber, entityId, selectDefaultIfNotFound), ex)
            Throw
        End Try
        Return Nothing

    End Function
End Class
