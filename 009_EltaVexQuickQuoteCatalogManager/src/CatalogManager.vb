' Manages the product catalogs, the license that decides which catalogs are enabled, two fixed
' entities, and customer info XML read from a file. The constructor records the folder of each
' enabled catalog assembly. It also hooks assembly resolution so that dependent DLLs load from
' those folders, and creates an empty license. InitializeObject then runs in a fixed order: build
' the special entities, read customer info, load the catalogs, load the license from settings or
' from the license file, and enable catalogs per the license. Dispose disposes the catalog
' collection and unhooks the resolver.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.IO
Imports System.Reflection
Imports System.Text

Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports IEntity = EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity

Public Class CatalogManager
	Implements IDisposable
	Implements ICatalogManager

#Region "Fields"
	''' <summary>
	''' Supplies the catalog context list, read twice: once by the constructor for folders and once
	''' by CreateCatalogCollection for loading.
	''' </summary>
	Private m_initializationContext As Interfaces.CatalogManager.ICatalogManagerInitializationContext
	''' <summary>
	''' Stays Nothing until InitializeObject builds it. The For Each loops over it throw if they run
	''' before that.
	''' </summary>
	Private m_catalogCollection As Interfaces.CatalogManager.ICatalogCollection
	Private m_license As Interfaces.CatalogManager.ILicense
	''' <summary>
	''' Keyed "CE" and "CD". It stays Nothing until CreateSpecialEntities runs, so GetSpecialEntity
	''' depends on InitializeObject having run first.
	''' </summary>
	Private m_specialEntities As Dictionary(Of String, Interfaces.CatalogManager.IEntity)
	Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
	''' <summary>
	''' Holds the raw XML text of the customer info file, or an empty string when no file is
	''' configured or found.
	''' </summary>
	Private m_customerInfoXml As String = String.Empty

	''' <summary>
	''' Holds distinct assembly directories, searched in this order by OnAssemblyResolve.
	''' </summary>
	Private m_assemblyPaths As List(Of String) = New List(Of String)

	''' <summary>
	''' Lists requested assembly names that no searched folder satisfied. It is also the lock object
	''' for the resolver.
	''' </summary>
	Private m_assembliesThatFailed As List(Of String) = New List(Of String)

#End Region

#Region "Construction"
	Public Sub New(initializationContext As Interfaces.CatalogManager.ICatalogManagerInitializationContext)
		' If ErrMustStop returns True, Resume retries the failing statement; otherwise ErrorIn
		' receives the method name and its arguments. Most methods below share this handler shape.
		On Error GoTo errHandler
		m_initializationContext = initializationContext
		' -- get unique list of assembly paths
		For Each context As Interfaces.CatalogManager.ICatalogInitializationContext In m_initializationContext.CatalogContextList
			If context.Enabled Then
				' Keeps only the directory part, so two catalogs whose DLLs share one folder add
				' that folder once.
				Dim fi As String = Path.GetDirectoryName(context.AssemblyPath)
				If Not m_assemblyPaths.Contains(fi) Then
					m_assemblyPaths.Add(fi)
				End If
			End If
		Next

		' Registered before any catalog loads in CreateCatalogCollection, so their dependencies
		' can resolve through these folders. Dispose removes it.
		AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf OnAssemblyResolve

		' The license starts empty and is filled later by InitializeLicense and EnableCatalogs.
		m_license = New License(Me)
		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.New(initializationContext)", initializationContext)
	End Sub

#Region "IDisposable Support"
	' To detect redundant calls
	Private disposedValue As Boolean = False

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				If m_catalogCollection IsNot Nothing Then
					' The field is typed as the interface, so it is cast to CatalogCollection to
					' call its Dispose.
					Dim cc As CatalogCollection = CType(m_catalogCollection, CatalogCollection)
					Call cc.Dispose()
					m_catalogCollection = Nothing
				End If

				' AppDomain.CurrentDomain is process-wide. Without this RemoveHandler the event
				' would keep this instance alive and keep it answering resolve requests.
				RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf OnAssemblyResolve
			End If
		End If
		' This is set even when disposing is False, so a later Dispose(True) skips cleanup.
		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

#End Region

#Region "ICatalogManager Implementation"
	Private ReadOnly Property ICatalogManager_License As ILicense Implements ICatalogManager.License
		Get
			Return m_license
		End Get
	End Property

	Private Function ICatalogManager_CatalogByTitanCatalogID(titanCatalogId As String) As ICatalog Implements ICatalogManager.CatalogByTitanCatalogID
		On Error GoTo errHandler
		Dim returnValue As ICatalog = Nothing
		' Does a linear scan with an ordinal, case-insensitive comparison, and the first match
		' wins. For example, "abc" matches a catalog whose TitanCatalogID is "ABC". When nothing
		' matches, Nothing is returned.
		For Each cat As Catalog In m_catalogCollection
			With cat.CatalogConfig
				If String.Equals(titanCatalogId, .TitanCatalogID, StringComparison.OrdinalIgnoreCase) Then
					returnValue = cat
					Exit For
				End If
			End With
		Next
		Return returnValue
errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.ICatalogManager_CatalogByTitanCatalogID(titanCatalogId)", titanCatalogId)
	End Function


	Private ReadOnly Property ICatalogManager_Catalogs As ICatalogCollection Implements ICatalogManager.Catalogs
		Get
			Return m_catalogCollection
		End Get
	End Property

	Private Sub ICatalogManager_EnableCatalogs(titanCustomerNumber As String, licenseData As String) Implements ICatalogManager.EnableCatalogs
		On Error GoTo errHandler
		Dim count As Integer = 0
		Dim logtext As New StringBuilder
		' LoadFromBase64String runs between LoadEnabled True and LoadEnabled False, the same
		' bracket InitializeLicense uses around every load.
		With CType(m_license, License)
			.LoadEnabled = True
			m_license.LoadFromBase64String(licenseData)
			.LoadEnabled = False
		End With

		Dim enabledCatalog As Interfaces.CatalogManager.ICatalog = Nothing

		logtext.AppendLine()
		logtext.AppendLine("Enabling catalogs per license data:")
		For Each cat As Interfaces.CatalogManager.ICatalog In m_catalogCollection
			With CType(cat, Catalog)
				' Enabled is recomputed for every catalog, so a catalog enabled earlier is turned
				' off if the new license no longer permits it. Only enabled catalogs get product
				' lines and discounts initialized from the license.
				.Enabled = m_license.IsCatalogValid(titanCustomerNumber, cat.CatalogConfig.CompanyEPCID)
				If cat.Enabled Then
					.InitializeProductLines(m_license)
					cat.InitializeDiscounts(False, m_license)
					count += 1
					enabledCatalog = cat
				End If
			End With
			logtext.AppendLine()
			logtext.AppendFormat("Product Catalog: {0}", cat.CatalogConfig.CatalogName).AppendLine()
			logtext.AppendFormat("         Status: {0}", cat.StatusDescription).AppendLine()
			' These log lines are written for every catalog, enabled or not. They repeat the
			' IsCatalogValid check alongside the transfer check.
			logtext.AppendFormat("  Catalog -> JW: {0}", m_license.CanTransferToEltaVex(cat.CatalogConfig.CompanyEPCID)).AppendLine()
			logtext.AppendFormat(" Permit Catalog: {0}", m_license.IsCatalogValid(titanCustomerNumber, cat.CatalogConfig.CompanyEPCID)).AppendLine()
		Next
		m_logger.Info(logtext.ToString)

		' When exactly one catalog is enabled, enabledCatalog is that catalog and it is forced
		' visible. With zero or several enabled catalogs, Visible is left as it was.
		If count = 1 Then
			enabledCatalog.CatalogSettings.Visible = True
		End If

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.ICatalogManager_EnableCatalogs(titanCustomerNumber, licenseData)", New Object() {titanCustomerNumber, licenseData})
	End Sub


	Private Sub ICatalogManager_InitializeObject(settings As Interfaces.ISettings, listener As Interfaces.IProgressIndicator) Implements ICatalogManager.InitializeObject
		On Error GoTo errHandler
		' CreateCatalogCollection and InitializeLicense must precede the enable step, because
		' EnableCatalogs iterates the collection and reads m_license.
		CreateSpecialEntities()
		LoadCustomerInfoFromFile()
		CreateCatalogCollection(settings, listener)
		InitializeLicense(settings)
		' Serializes the license just loaded back to Base64, so EnableCatalogs reloads the same
		' data and checks each catalog against the customer number from settings.
		ICatalogManager_EnableCatalogs(settings.CustNum, m_license.ToBase64String())
		Exit Sub

errHandler:
		' For this one error number, execution continues at the statement after the failing step,
		' so later steps still run. Any other error goes to HuntERR31.
		Select Case Err.Number
			Case -2147024875
				Resume Next
		End Select

		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.ICatalogManager_InitializeObject(settings,listener)", New Object() {settings, listener})
	End Sub

	Private Function ICatalogManager_GetCatalogsByQuoteType(isServiceCase As Boolean, isReplacementOrder As Boolean) As List(Of Interfaces.CatalogManager.ICatalog) Implements ICatalogManager.GetCatalogsByQuoteType
		On Error GoTo errHandler
		Dim returnValue As New List(Of Interfaces.CatalogManager.ICatalog)
		For Each cat As Interfaces.CatalogManager.ICatalog In m_catalogCollection
			' -- only include catalogs enabled and displayed
			If cat.Enabled AndAlso cat.CatalogSettings.Visible Then
				If isServiceCase Then
					If cat.HasIncidentProdGroups Then
						returnValue.Add(cat)
					End If
				ElseIf isReplacementOrder Then
					If cat.HasReplacementOrderGroup Then
						returnValue.Add(cat)
					End If
				Else
					' -- not a service case
					returnValue.Add(cat)
				End If
			End If
		Next

		Return returnValue

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.ICatalogManager_GetCatalogsByQuoteType(isServiceCase, isReplacementOrder)", New Object() {isServiceCase, isReplacementOrder})
	End Function

	Private Function ICatalogManager_GetSpecialEntity(entityId As String) As IEntity Implements ICatalogManager.GetSpecialEntity
		Dim ent As IEntity = Nothing
		' The lookup uses the dictionary's default, case-sensitive comparer, so only "CE" and "CD"
		' match. Any other ID yields Nothing. This method has no error handler.
		If m_specialEntities.TryGetValue(entityId, ent) Then
			Return ent
		End If
		Return Nothing
	End Function

	Private Function ICatalogManager_LicenseFactory() As ILicense Implements ICatalogManager.LicenseFactory
		On Error GoTo errHandler
		' Returns a new, empty license bound to this manager. It is separate from m_license, which
		' this call leaves untouched.
		Return New License(Me)

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.ICatalogManager_LicenseFactory")
	End Function

	Private Sub ICatalogManager_ClearCustomerInfo() Implements ICatalogManager.ClearCustomerInfo
		' This method has no error handler, so an exception from a catalog reaches the caller, and
		' the catalogs after it keep their info.
		For Each cat As Catalog In m_catalogCollection
			cat.ClearCustomerInfo()
		Next
	End Sub

	Private Sub ICatalogManager_LoadCustomerInfo() Implements ICatalogManager.LoadCustomerInfo
		On Error GoTo errHandler

		' Rereads the file on each call so that on-disk changes are picked up. When no file
		' exists, every catalog receives an empty string.
		LoadCustomerInfoFromFile()
		For Each cat As Catalog In m_catalogCollection
			cat.LoadCustomerInfo(m_customerInfoXml)
		Next

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.ICatalogManager_LoadCustomerInfo")
	End Sub

	Public ReadOnly Property CustomerInfoXml As String
		Get
			' Returns the text from the most recent LoadCustomerInfoFromFile, or an empty string
			' before the first read.
			Return m_customerInfoXml
		End Get
	End Property

	Public Sub ChangeCatalogsUICulture(uiCultureName As String) Implements ICatalogManager.ChangeCatalogsUICulture
		On Error GoTo errHandler

		' Calls ChangeCulture on each catalog in collection order. A failure is reported through
		' HuntERR31 together with uiCultureName.
		For Each cat As Catalog In m_catalogCollection
			cat.ChangeCulture()
		Next

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogCollection.ChangeCatalogsUICulture(uiCultureName)", New Object() {uiCultureName})
	End Sub

#End Region

#Region "Internal Functions"
	Private Sub CreateCatalogCollection(settings As Interfaces.ISettings, listener As IProgressIndicator)
		On Error GoTo errHandler
		Dim collection As CatalogCollection = Nothing
		Dim strValue As String = String.Empty
		If listener IsNot Nothing Then
			' The progress total counts every context, including disabled ones and ones whose DLL
			' is missing.
			listener.InitializeObject(String.Empty, m_initializationContext.CatalogContextList.Count)
			listener.Show()
		End If

		collection = New CatalogCollection(Me)
		' Assigned before any catalog is added, so if an add fails, the field already holds the
		' partly filled collection.
		m_catalogCollection = collection

		For Each context As ICatalogInitializationContext In m_initializationContext.CatalogContextList
			If context.Enabled Then
				' Contexts that are disabled or whose assembly file is missing are skipped without
				' logging. The same happens when AddCatalog returns Nothing.
				If File.Exists(context.AssemblyPath) Then
					Dim catalogIf As ICatalog = collection.AddCatalog(context, settings, listener)
					If catalogIf IsNot Nothing Then
						Dim logtext As New StringBuilder
						logtext.AppendLine()
						logtext.AppendFormat("Product Catalog: {0}", catalogIf.CatalogConfig.CatalogName).AppendLine()
						logtext.AppendFormat("      CatalogID: {0}", catalogIf.CatalogConfig.CatalogID.ToString).AppendLine()
						logtext.AppendFormat("    DLL Version: {0}", catalogIf.Version).AppendLine()
						logtext.AppendFormat("       Database: {0}", catalogIf.CatalogConfig.MIDEVIOEngineMDB).AppendLine()
						logtext.AppendFormat("     DB Version: {0}", catalogIf.DBVersion).AppendLine()
						logtext.AppendFormat("       Drawings: {0}", catalogIf.CatalogSettings.DrawingsFolder).AppendLine()
						m_logger.Info(logtext.ToString)
					End If
				End If
			End If
		Next

		If listener IsNot Nothing Then
			listener.Close()
		End If

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.CreateCatalogCollection(settings,listener)", New Object() {settings, listener})
	End Sub

	''' <summary>
	''' Builds the two fixed entities. Each dictionary key equals the entity's company MIDEVIO ID
	''' and MIDEVIO ID, and a new dictionary is created on each call, so Add never meets a
	''' duplicate.
	''' </summary>
	Private Sub CreateSpecialEntities()
		On Error GoTo errHandler
		Dim CE_ClientID As String = String.Empty
		Dim CE_AccessId As String = String.Empty
		Dim CD_ClientID As String = String.Empty
		Dim CD_AccessId As String = String.Empty

		m_specialEntities = New Dictionary(Of String, IEntity)

		' The ID strings built here are passed as the client and access ID arguments of the entity
		' below.
		CE_ClientID = New System.Text.StringBuilder() _
			.Append("CE_CLIENT_ID_PLACEHOLDER") _
			.ToString()

		CE_AccessId = New System.Text.StringBuilder() _
			.Append("CE_ACCESS_ID_PLACEHOLDER") _
			.ToString()

		' Takes positional Entity arguments, with the trailing comments naming them. This entity
		' is flagged as a main entity, its EPCID and company EPCID both equal the dictionary key,
		' and it skips the first state tax calculation.
		m_specialEntities.Add("CE", New Entity(
			False,
			String.Empty,
			String.Empty,
			String.Empty,         'customerNumber
			String.Empty,
			String.Empty,
			"Acme / Central Entity",          'companyName
			"CE",                             '	companyEPCID
			"midevio.acme.example",               '	domainName
			"/ce/tos",                        '	MIDEVIOPath
			CE_AccessId,                      '	midevioAccessID
			"/ce",                            '	midevioInstanceName
			CE_ClientID,                      '	midevioClientID
			True,                             '  isMianEntity
			String.Empty,                     '  parentEPCID
			String.Empty,                     '  catalogName
			String.Empty,                     '  loadableCatalogName
			String.Empty,                     '  loadableCatalogEpcid
			"CE",                             '  EPCID
			String.Empty,
			False,                            '  includesQuickPack,
			False,                            '  isJWTranfersAllowed
			SweepTypes.None,                  ' 	metalDoorSweepDefault
			False,                            '  zeroOutMinimumCharges
			True,                             '  skipStateTaxCalc1
			False,                            '  aliasDocPath
			False,                            '  aliasInstallPath
			String.Empty,                     '  jdeSequence,
			String.Empty,                     '  gl3Division,
			String.Empty,                     '  gl4Branch,
			String.Empty,                     '  gl6Summary,
			String.Empty,                     '  catalogMenuCodes,
			String.Empty                      '  jwBaseProductPriceFileNumber,
		))

		CD_ClientID = New System.Text.StringBuilder() _
			.Append("CD_CLIENT_ID_PLACEHOLDER") _
			.ToString()
		CD_AccessId = New System.Text.StringBuilder() _
			.Append("CD_ACCESS_ID_PLACEHOLDER") _
			.ToString()

		' Differs from the "CE" entity only in company name, IDs, path and instance name. Every
		' flag is the same.
		m_specialEntities.Add("CD", New Entity(
			False,
			String.Empty,
			String.Empty,
			String.Empty,         'customerNumber
			String.Empty,
			String.Empty,
			"Acme / Special Transfer Entity", 'companyName
			"CD",                             '	companyEPCID
			"midevio.acme.example",               '	domainName
			"/tos",                           '	MIDEVIOPath
			CD_AccessId,                      '	midevioAccessID
			"/",                              '	midevioInstanceName
			CD_ClientID,                      '	midevioClientID
			True,                             '  isMianEntity
			String.Empty,                     '  parentEPCID
			String.Empty,                     '  catalogName
			String.Empty,                     '  loadableCatalogName
			String.Empty,                     '  loadableCatalogEpcid
			"CD",                             '  EPCID
			String.Empty,
			False,                            '  includesQuickPack,
			False,                            '  isJWTranfersAllowed
			SweepTypes.None,                  ' 	metalDoorSweepDefault
			False,                            '  zeroOutMinimumCharges
			True,                             '  skipStateTaxCalc1
			False,                            '  aliasDocPath
			False,                            '  aliasInstallPath
			String.Empty,                     '  jdeSequence,
			String.Empty,                     '  gl3Division,
			String.Empty,                     '  gl4Branch,
			String.Empty,                     '  gl6Summary,
			String.Empty,                     '  catalogMenuCodes,
			String.Empty                      '  jwBaseProductPriceFileNumber,
		))

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.CreateSpecialEntities")
	End Sub

	Private Function GetDataFromLicenseFile(settings As Interfaces.ISettings) As String
		On Error GoTo errHandler
		Dim returnValue As String = String.Empty
		Dim licenseFile As String = settings.LicenseFilePath

		' Select Case True takes the first case that holds. An empty path, a missing folder or a
		' missing file each leave returnValue empty, and then settings are not touched.
		Select Case True
			Case String.IsNullOrEmpty(licenseFile)
				' -- just skip it, nothing to do here
			Case Not Directory.Exists(Path.GetDirectoryName(licenseFile))
				' -- can't have a file if the path doesn't exist
			Case Not File.Exists(licenseFile)
				' -- file doesn't exist
			Case Else
				returnValue = Base64.FileToBase64(licenseFile)
		End Select

		' Stores the data in settings with CRLF removed, but returns it unchanged. For example,
		' file data of "AAAA" CRLF "BBBB" is saved as "AAAABBBB" but returned with the line break.
		If Not String.IsNullOrEmpty(returnValue) Then
			' -- save it, erg
			settings.LicenseData = Replace(returnValue, vbCrLf, String.Empty)
		End If

		Return returnValue

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.GetDataFromLicenseFile(settings)", settings, , , "licenseFile", New Object() {licenseFile})
	End Function

	Private Sub InitializeLicense(settings As Interfaces.ISettings)
		On Error GoTo errHandler
		Dim licenseData As String = settings.LicenseData

		Dim gotLicenseFromFile As Boolean = False

		Dim licenseObject As License = CType(m_license, License)
		Dim successful As Boolean = False

		' Data stored in settings takes priority. The license file is read only when settings hold
		' no data.
		If String.IsNullOrEmpty(licenseData) Then
			' -- if there is no license data, check the file referenced by the SETTINGS file
			licenseData = GetDataFromLicenseFile(settings)
			gotLicenseFromFile = True
		End If

		licenseObject.LoadEnabled = True
		successful = m_license.LoadFromBase64String(licenseData)
		licenseObject.LoadEnabled = False

		Select Case True
			' Accepts the license only when parsing succeeded and either the license is valid or
			' the data already came from the file. For example, settings data that parses but is
			' invalid falls to Case Else and is replaced by the file's data. File data that failed
			' to parse reads the file again.
			Case (m_license.IsLicenseValid OrElse gotLicenseFromFile) AndAlso successful
				' okay either we already got a license from the file, or we loaded it and it's valid data, and it parsed successfully, proceed
			Case Else
				' otherwise get the data from the file and run thru it
				licenseData = GetDataFromLicenseFile(settings)
				gotLicenseFromFile = True

				licenseObject.LoadEnabled = True
				' The result of this second load is not checked, so the license keeps whatever
				' state this load leaves.
				m_license.LoadFromBase64String(licenseData)
				licenseObject.LoadEnabled = False
		End Select

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.InitializeLicense(settings)", settings)
	End Sub

	Private Sub LoadCustomerInfoFromFile()
		On Error GoTo errHandler
		Dim customerInfoFile As String = String.Empty

		' Cleared first so that a missing or unconfigured file leaves the text empty instead of
		' keeping a previous read.
		m_customerInfoXml = String.Empty

		' The file path comes from the container's settings, not from the settings object passed
		' to InitializeObject.
		If Not String.IsNullOrEmpty(MyQuickQuoteContainerProperty.QQContainer.Settings.CustInfoFile) Then
			customerInfoFile = MyQuickQuoteContainerProperty.QQContainer.Settings.CustInfoFile
			If File.Exists(customerInfoFile) Then
				m_customerInfoXml = My.Computer.FileSystem.ReadAllText(customerInfoFile)
			End If
		End If

		Exit Sub

errHandler:
		If HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.ErrorIn("CatalogManager.LoadCustomerInfoFromFile")
	End Sub

	Private Function OnAssemblyResolve(sender As Object, e As ResolveEventArgs) As Assembly
		Dim alreadyFailed As Boolean = False
		' Names already recorded as failures return Nothing at once, without touching the disk.
		SyncLock m_assembliesThatFailed
			alreadyFailed = m_assembliesThatFailed.Contains(e.Name)
		End SyncLock
		If alreadyFailed Then
			' -- don't bother trying to load these assemblies. They're not here
			Return Nothing
		End If

		Dim parts() As String = Split(e.Name, ",")
		Dim name As String = parts(0)
		Dim assemblyFilename As String = String.Format("{0}.dll", name)
		Dim returnValue As Assembly = Nothing

		' -- lock on our fail list for thread safety
		SyncLock m_assembliesThatFailed
			' Folders are tried in the order the constructor recorded them. The first file whose
			' FullName matches exactly wins.
			For Each p As String In m_assemblyPaths
				Dim filepath As String = Path.Combine(p, assemblyFilename)

				If File.Exists(filepath) Then
					Dim a As Assembly = Nothing
					Try
						' If a load throws, the error is logged at debug level and the next folder
						' is tried.
						a = Assembly.LoadFile(filepath)
					Catch ex As Exception
						' -- just log it; we want to keep trying all the places
						m_logger.DebugException("filepath=" & filepath, ex)
						Continue For
					End Try

					' -- if the full name of the assembly is an exact match for what is desired,
					' -- go ahead and return it. Otherwise, keep trying. Even though there's a 
					' -- small chance that end users can drop in Trojan horses, we're going to let it
					' -- pass for now.
					If a.FullName = e.Name Then
						' -- store it and exit
						returnValue = a
						Exit For
					End If
				End If
			Next

			' A miss is cached for this instance's lifetime, so a DLL added to a folder later is
			' not looked for again under the same name.
			If returnValue Is Nothing Then
				' -- we didn't find the thing, don't bother checking again
				m_assembliesThatFailed.Add(e.Name)
			End If
		End SyncLock

		' Nothing here lets the runtime continue its own resolution or report the load failure.
		Return returnValue
	End Function
#End Region

End Class
