' Collects line items per quote while the host steps through an export, then copies each ETX file
' into a configured folder and posts each file's text to an order-entry web service. The host
' drives it through the IExportProvider calls. ReadProperties, WriteProperties and Configure load,
' save and edit the export path. StartQuote sets the quote that StartLineItem files items under.
' EndExport does the copying and sending. The host supplies the ETX file list through
' EtxFileNames, and the web service send runs only if the copy step finishes without an error.
Imports CustomControls.TaskDialog
Imports EltaVex.CustomExport
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports ICatalog = EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog

Partial Public Class SW84ExportProvider
	Implements IExportProvider
	''' <summary>
	''' Key under which ReadProperties and WriteProperties store the export folder in the host's
	''' property dictionary.
	''' </summary>
	Private Const EXPORT_PATH_KEY As String = "DalverenExportPath"

	Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
	''' <summary>
	''' Line items grouped by quote, filled by StartLineItem under whichever quote StartQuote last
	''' set.
	''' </summary>
	Private m_data As Dictionary(Of IQuote, List(Of ILineItem)) = Nothing
	Private m_currentQuote As IQuote = Nothing
	Private m_exportPath As String = String.Empty
	''' <summary>
	''' Set by the host through EtxFileNames. If it is Nothing when EndExport runs, the loop in
	''' TrySendToDalveren throws inside its Try, so the export reports Failure.
	''' </summary>
	Private m_etxFileNames As List(Of String) = Nothing

	Public Sub New()
		m_data = New Dictionary(Of IQuote, List(Of ILineItem))
	End Sub

	''' <summary>
	''' The dialog starts with the current path, and the stored path changes only when the user
	''' confirms with OK.
	''' </summary>
	Private Sub IExportProvider_Configure() Implements IExportProvider.Configure
		Using dialog As New FConfigure(m_exportPath)
			If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
				m_exportPath = dialog.ExportPath
			End If
		End Using
	End Sub

	''' <summary>
	''' Files are copied to the folder before anything is sent to the web service. A failed web
	''' service send is shown to the user but still returns Success.
	''' </summary>
	Private Function IExportProvider_EndExport() As ExportResultTypes Implements IExportProvider.EndExport
		If TrySendToDalveren() Then
			SendToJW()
			Return ExportResultTypes.Success
		Else
			Return ExportResultTypes.Failure
		End If
	End Function

	Private Sub IExportProvider_EndLineItem() Implements IExportProvider.EndLineItem

	End Sub

	Private Function IExportProvider_EndQuote() As ExportResultTypes Implements IExportProvider.EndQuote
		Return ExportResultTypes.Success
	End Function

	Private Property IExportProvider_EtxFileNames As List(Of String) Implements IExportProvider.EtxFileNames
		Get
			Return m_etxFileNames
		End Get
		Set(value As List(Of String))
			m_etxFileNames = value
		End Set
	End Property

	Private Sub IExportProvider_InitializeObject() Implements IExportProvider.InitializeObject

	End Sub

	Private ReadOnly Property IExportProvider_IsEtxFileNeeded As Boolean Implements IExportProvider.IsEtxFileNeeded
		Get
			Return True
		End Get
	End Property

	Private ReadOnly Property IExportProvider_Name As String Implements IExportProvider.Name
		Get
			Return "WeldeRio"
		End Get
	End Property

	Private Sub IExportProvider_ReadProperties(properties As System.Collections.Specialized.StringDictionary) Implements IExportProvider.ReadProperties
		' A missing key leaves the current path unchanged, which is empty on a new instance.
		If properties.ContainsKey(EXPORT_PATH_KEY) Then
			m_exportPath = properties(EXPORT_PATH_KEY)
		End If
	End Sub

	Private Sub IExportProvider_StartExport(customerNumber As String) Implements IExportProvider.StartExport

	End Sub

	''' <summary>
	''' StartQuote must run first. With no current quote, the Nothing key makes
	''' Dictionary.TryGetValue throw. A line item already in the quote's list is not added again.
	''' </summary>
	Private Sub IExportProvider_StartLineItem(lineitem As ILineItem) Implements IExportProvider.StartLineItem
		Dim items As List(Of ILineItem) = Nothing
		If Not m_data.TryGetValue(m_currentQuote, items) Then
			items = New List(Of ILineItem)
			m_data.Add(m_currentQuote, items)
		End If
		If Not items.Contains(lineitem) Then
			items.Add(lineitem)
		End If
	End Sub

	Private Sub IExportProvider_StartQuote(quote As IQuote) Implements IExportProvider.StartQuote
		m_currentQuote = quote
	End Sub

	Private Function IExportProvider_Supports(features As ExportOptions) As Boolean Implements IExportProvider.Supports
		' Only an exact match with one of the four listed options returns True. Any other value,
		' including a combination of options, returns False.
		Select Case features
			Case ExportOptions.BillToCustomer, ExportOptions.CalculatedMarkup,
					ExportOptions.ExportEtx, ExportOptions.ShipToCustomer
				Return True
			Case Else
				Return False
		End Select
	End Function

	Private Sub IExportProvider_WriteProperties(properties As System.Collections.Specialized.StringDictionary) Implements IExportProvider.WriteProperties
		properties(EXPORT_PATH_KEY) = m_exportPath
	End Sub

	Private Sub SendToJW()

		' Each file is read in full and sent on its own. A failure is logged and shown, and the
		' loop moves on to the next file.
		For Each jwETXFile As String In m_etxFileNames

			Dim etxquotetext As String = My.Computer.FileSystem.ReadAllText(jwETXFile)
			Dim message As String = String.Empty
			Dim blockedCustomer As QuickQuote.UIManager.BlockCustomer = Nothing
			Dim sent As Boolean = QuickQuote.UIManager.QuoteFunctions.TrySendEtxToEltaVexOrderEntryWebService(etxquotetext, message, blockedCustomer)
			If Not sent Then
				m_logger.Error("Sending the file to JW via the web service failed.  " & message)
				TaskDialog.Show("The file could not be sent to EltaVex.", MsgBoxStyle.Critical)
			End If
		Next

	End Sub

	''' <summary>
	''' Looks up the catalog and then the entity, and copies the entity's host settings into the
	''' ByRef outputs. It returns False, with a warning and a dialog, when either lookup yields
	''' Nothing.
	''' </summary>
	Private Function TryGetFtpInformation(catalogId As Guid, entityId As String, ByRef ftpServerName As String, ByRef ftpPortNumber As Integer, ByRef ftpRemotePath As String, ByRef ftpUserName As String, ByRef ftpPassword As String) As Boolean

		' Find the WeldeRio supplier.
		Dim catalog As ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(catalogId)
		If catalog Is Nothing Then
			m_logger.Warn("Could not find catalog '{0}'.", catalogId)
			TaskDialog.Show("A catalog could not be found.  Exporting to EltaVex requires a catalog.", MsgBoxStyle.Critical)
			Return False
		End If
		Dim entity As IEntity = catalog.Entities(entityId)
		If entity Is Nothing Then
			m_logger.Warn("Could not find entity '{0}' in catalog '{1}' ({2}).", entityId, catalog.CatalogConfig.CatalogName, catalogId)
			TaskDialog.Show("A supplier could not be found.  Exporting to EltaVex requires a supplier.", MsgBoxStyle.Critical)
			Return False
		End If

		' Read the FTP settings.
		ftpServerName = entity.HostIP
		' The port is always set to 0 rather than read from the entity.
		ftpPortNumber = 0
		ftpRemotePath = entity.HostPath
		ftpUserName = entity.HostUserID
		ftpPassword = entity.HostPassword
		Return True

	End Function

	''' <summary>
	''' Checks that a path is configured and that the folder exists, before any file is touched.
	''' Either failure shows a dialog and returns False.
	''' </summary>
	Private Function TrySendToDalveren() As Boolean
		' Determine the export path.
		If String.IsNullOrEmpty(m_exportPath) Then
			TaskDialog.Show($"An export folder was not specified.  Please configure the export module.", MsgBoxStyle.Critical)
			Return False
		End If
		If Not IO.Directory.Exists(m_exportPath) Then
			TaskDialog.Show($"The export folder '{m_exportPath}' could not be found.  Please reconfigure the export module.", MsgBoxStyle.Critical)
			Return False
		End If

		Try
			' Copy each ETX file to the WeldeRio export folder.
			For Each etxFileName As String In m_etxFileNames
				' First, we need to get the WeldeRio vendor code so it can be used as the new file name.
				Dim vendorCode As String = String.Empty
				' A file for which no vendor code is found is skipped without a message. It is not
				' copied, but SendToJW still sends it.
				If TryGetInfoFromEtxFile(etxFileName, Guid.Empty, String.Empty, vendorCode) Then

					' Generate a file name in the form [vendorCode]_[etxFileName][.extension]
					Dim newFileName As String
					Dim etxName As String = IO.Path.GetFileNameWithoutExtension(etxFileName)
					Dim extension As String = IO.Path.GetExtension(etxFileName)

					newFileName = $"{vendorCode}_{etxName}{extension}"
					Dim newFilePath As String = IO.Path.Combine(m_exportPath, newFileName)

					' For vendor code "ABC" and source "C:\q\Q1.etx", the first name tried is
					' "ABC_Q1.etx", then "ABC_Q1_1.etx", then "ABC_Q1_2.etx", until a name is not
					' taken.
					Dim fileCount As Integer = 0
					While IO.File.Exists(newFilePath)

						' File already exists.  Add a numeric suffix to a new file name.
						fileCount += 1
						newFileName = $"{vendorCode}_{etxName}_{fileCount}{extension}"
						newFilePath = IO.Path.Combine(m_exportPath, newFileName)

					End While

					' File.Copy does not overwrite, and the loop above has already picked a name
					' that is free.
					IO.File.Copy(etxFileName, newFilePath)
				End If
			Next
			Return True
		Catch ex As Exception
			' Any exception stops the remaining copies, and files already copied stay in the
			' folder. Returning False keeps EndExport from sending anything to the web service.
			m_logger.ErrorException("An unexpected error occurred while copying ETX files to the export folder.", ex)
			Dim errorDialog As New TaskDialog()
			errorDialog.MainInstruction = "An unexpected error occurred while copying the ETX files to the export folder."
			errorDialog.Content = ex.ToString
			errorDialog.WindowTitle = My.Application.Info.ProductName
			errorDialog.MainIcon = TaskDialogIcon.Warning
			errorDialog.UseCommandLinks = False
			errorDialog.CommonButtons = TaskDialogCommonButtons.Ok
			errorDialog.Show()
			Return False
		End Try
	End Function

	Private ReadOnly Property IExportProvider_ExportProviderType As Interfaces.CustomExport.ExportProviderTypes Implements Interfaces.CustomExport.IExportProvider.ExportProviderType
		Get
			' This value is what the host reads as the provider's type.
			Return ExportProviderTypes.MELNEZA
		End Get
	End Property

	Public Sub AddEtxFileForJwExport(etxFilePath As String, jwFtpServerName As String, jwFtpServerPort As Integer, jwFtpRemotePath As String, jwFtpUserName As String, jwFtpPassword As String, proxyServer As String) Implements Interfaces.CustomExport.IExportProvider.AddEtxFileForJwExport
		' Calling this always throws, for any arguments.
		Throw New NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers")
	End Sub

	Public Function IsVisibleToCustomer(customerNumber As String) As Boolean Implements Interfaces.CustomExport.IExportProvider.IsVisibleToCustomer
		Return True
	End Function
End Class
