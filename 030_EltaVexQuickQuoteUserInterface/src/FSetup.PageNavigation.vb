' Drives a setup wizard's page flow: it picks which page follows the current one, opens and closes
' page panels, checks each page's input and sets the Back, Next and Finish buttons. GetNextPage
' walks candidate page indexes until it reaches one that applies. On the way it loads the license,
' enables catalogs and builds the supplier and order-transfer pages. PageClose validates and hides
' the page being left, PageOpen shows the next one and sets its focus, and PageUpdateUI asks
' PageValid whether Next may be enabled. State is shared through form controls and fields such as
' m_CurrentPage, m_pageList, the supplier control lists and the order-transfer label's Tag.
Imports System.IO
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager


Partial Public Class FSetup
	Inherits Form

#Region "Methods"

	''' <summary>
	''' Rebuilds the supplier page from scratch: for each enabled catalog it adds a name label and a
	''' drop-down list of that catalog's enabled entities to the table layout, and preselects an
	''' entity where one can be found.
	''' </summary>
	Private Sub DisplayCatalogSuppliers()
		On Error GoTo myError

		Dim cbx As ComboBox

		' Controls from an earlier build are removed and the tracking lists are emptied first.
		' GetNextPage calls this each time it evaluates the suppliers page, and without this step
		' the rows would pile up.
		If m_supplierLabels Is Nothing Then
			m_supplierLabels = New List(Of Label)
		Else
			'remove any existing controls from the TableLayoutPanel
			For Each lbl As Windows.Forms.Label In m_supplierLabels
				uxSupplierListTableLayoutPanel.Controls.Remove(lbl)
			Next
			m_supplierLabels.Clear()
		End If


		If m_supplierComboBoxes Is Nothing Then
			m_supplierComboBoxes = New List(Of ComboBox)
		Else
			'remove any existing controls from the TableLayoutPanel
			For Each cbx In m_supplierComboBoxes
				uxSupplierListTableLayoutPanel.Controls.Remove(cbx)
			Next
			m_supplierComboBoxes.Clear()
		End If

		Dim rowIndex As Integer = 0

		Using g As Graphics = CreateGraphics()
			' Each enabled catalog takes two table rows, label then combo, so the k-th enabled
			' catalog (counting from 0) uses rows 2k and 2k+1.
			For Each catalog As QuickQuote.Interfaces.CatalogManager.ICatalog In mrCatalogManager.Catalogs

				'only add label and combo if the catalog is enabled
				If Not catalog.Enabled Then Continue For

				Dim supplierList As New List(Of MyEntityListData)
				Dim myExistingEntity As MyEntityListData = Nothing
				Dim entityText As String = masSelectedEntities(catalog.Index)
				Dim companyID As String = String.Empty

				Dim myEntityData As MyEntityListData = Nothing
				' A non-empty supplier entry in the license for this catalog's company ID limits
				' the list to the one entity whose EntityID matches it, ignoring case, and that
				' entity becomes the selection.
				If Not String.IsNullOrEmpty(mrLicense.Supplier(catalog.CatalogConfig.CompanyEPCID)) Then
					companyID = mrLicense.Supplier(catalog.CatalogConfig.CompanyEPCID)
				End If

				' Without a license supplier, every enabled entity is listed. The preselection is
				' the entity whose Description matches the saved text for this catalog index. When
				' no text is saved, it is the entity matching the catalog's default Entity
				' setting.
				For Each entity As QuickQuote.Interfaces.CatalogManager.IEntity In catalog.Entities
					'use only enabled suppliers
					If entity.IsEnabled Then
						If Not String.IsNullOrEmpty(companyID) Then
							'The list is filtered by company.
							If Not String.Equals(entity.EntityID, companyID, StringComparison.OrdinalIgnoreCase) Then Continue For
							'If we are here it means we have the supplier we want and we can exit the loop.
							myEntityData = New MyEntityListData(entity)
							supplierList.Add(myEntityData)
							myExistingEntity = myEntityData
							Exit For
						End If
						myEntityData = New MyEntityListData(entity)
						supplierList.Add(myEntityData)
						' Both tests run for every entity, so the last entity to match wins. If no
						' entity matches, the combo opens with nothing selected and PageValid
						' keeps Next disabled.
						If StrComp(entity.Description, entityText, CompareMethod.Text) = 0 Then
							myExistingEntity = myEntityData
						ElseIf StrComp(entity.EntityID, catalog.CatalogSettings.Entity, CompareMethod.Text) = 0 AndAlso String.IsNullOrEmpty(entityText) Then
							'If record does not exist in the license, then use catalog defaults
							myExistingEntity = myEntityData
						End If
					End If
					myEntityData = Nothing
				Next entity

				cbx = New ComboBox
				cbx.Font = Me.Font
				cbx.DropDownStyle = ComboBoxStyle.DropDownList
				' BeginUpdate/EndUpdate group the AddRange so the list is redrawn once rather than
				' once per item.
				cbx.BeginUpdate()
				cbx.Items.AddRange(supplierList.ToArray)
				cbx.EndUpdate()
				' The selection is set before the SelectedIndexChanged handler is attached below,
				' so this initial choice does not raise that handler.
				If myExistingEntity IsNot Nothing Then cbx.SelectedItem = myExistingEntity

				Dim y As Integer
				If m_supplierComboBoxes.Count = 0 Then
					y = 3
				Else
					Dim lbl As Label = m_supplierLabels(m_supplierLabels.Count - 1)
					Dim cb As ComboBox = m_supplierComboBoxes(m_supplierComboBoxes.Count - 1)
					'we need to find out which pair (combo label) is on the last row since its Bottom determines the Top for the next pair
					If lbl.Bottom > cb.Bottom Then
						y = lbl.Bottom + 4
					Else
						y = cb.Bottom + 4
					End If
				End If

				cbx.Dock = DockStyle.Top
				'non-US suppliers will only ever have a single entry in the comboBox
				cbx.Enabled = (cbx.Items.Count > 1)
				' The catalog ID in Tag identifies which catalog a combo belongs to when its
				' selection is read back later.
				cbx.Tag = catalog.CatalogConfig.CatalogID
				' The width leaves room for the panel's vertical scroll bar plus a 3-pixel gap, so
				' the combo is not overlapped when the list scrolls.
				cbx.Width = uxSupplierListPanel.ClientRectangle.Width - cbx.Left - SystemInformation.VerticalScrollBarWidth - 3
				AddHandler cbx.SelectedIndexChanged, AddressOf OnSupplierComboBoxSelectedIndexChanged

				Dim lblCatalog As New Label
				lblCatalog.AutoSize = True
				lblCatalog.Dock = DockStyle.Top
				lblCatalog.Font = Me.Font
				lblCatalog.UseMnemonic = False
				lblCatalog.TextAlign = ContentAlignment.MiddleLeft
				lblCatalog.Text = catalog.CatalogConfig.CatalogName
				' The height is measured for the text wrapped at the label's current width, using
				' the Graphics object shared by the whole loop.
				lblCatalog.Height = g.MeasureString(lblCatalog.Text, lblCatalog.Font, lblCatalog.Width).ToSize.Height
				lblCatalog.Margin = New Padding(0, 3, 0, 0)

				' The label goes in the row first and the combo in the row after it, matching the
				' two-rows-per-catalog layout.
				uxSupplierListTableLayoutPanel.Controls.Add(lblCatalog, 0, rowIndex)
				m_supplierLabels.Add(lblCatalog)

				rowIndex += 1
				uxSupplierListTableLayoutPanel.Controls.Add(cbx, 0, rowIndex)
				m_supplierComboBoxes.Add(cbx)
				rowIndex += 1
			Next catalog
		End Using

		Exit Sub
' The error handlers in this file follow one pattern. When ErrMustStop returns True, Resume runs
' the failing statement again. Otherwise ErrorIn receives the method name and its arguments.
myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.DisplayCatalogSuppliers")
	End Sub

	''' <summary>
	''' Fills the order-transfer page with every enabled catalog whose license company may transfer
	''' orders, then picks one of three layouts from how many qualified.
	''' </summary>
	Private Sub DisplayOrderTransferOptions()
		On Error GoTo myError

		Dim orderTransferCount As Integer
		Dim orderTransferDescription As String = String.Empty

		orderTransferCount = 0

		uxOrderTransferCheckedListBox.BeginUpdate()
		uxOrderTransferCheckedListBox.Items.Clear()
		For Each catalog As QuickQuote.Interfaces.CatalogManager.ICatalog In mrCatalogManager.Catalogs
			'skip disabled catalogs
			If Not catalog.Enabled Then Continue For

			'skip catalogs that do not have access to order transfer
			'DL4-648: Make the transfer to EltaVex available for every client (even non-US)
			If Not mrLicense.CanTransferToEltaVex(catalog.CatalogConfig.CompanyEPCID) Then Continue For

			orderTransferCount += 1
			orderTransferDescription = catalog.CatalogConfig.CatalogName
			' Each checkbox starts from the catalog's stored AllowEltaVexOrderExport setting.
			Dim lItem As Integer = uxOrderTransferCheckedListBox.Items.Add(New CatalogListInfo(catalog))
			uxOrderTransferCheckedListBox.SetItemChecked(lItem, catalog.CatalogSettings.AllowEltaVexOrderExport)

			' The Yes radio button's Tag ends up holding the index of the last qualifying catalog.
			' In the single layout, that is the only one.
			uxOrderTransferYesRadioButton.Tag = CStr(catalog.Index)
		Next catalog
		uxOrderTransferCheckedListBox.EndUpdate()

		' The Tag set here ("single", "multi" or empty) is what GetNextPage reads to decide
		' whether the order-transfer info page is needed. With one catalog,
		' orderTransferDescription holds that catalog's name.
		If orderTransferCount = 1 Then
			uxOrderTransfersLabel.Text = String.Format(My.Resources.I18nFSetup.WillYouBeTransferring_0_OrdersToELTAVEX, orderTransferDescription)
			uxOrderTransfersLabel.Tag = "single"
			uxOrderTransferYesRadioButton.Visible = True
			uxOrderTransferNoRadioButton.Visible = True
			uxOrderTransferCheckedListBox.Visible = False
		ElseIf orderTransferCount > 1 Then
			uxOrderTransfersLabel.Text = My.Resources.I18nFSetup.WhichCatalogsWillYouBeUsingToTransferOrdersToELTAVEX
			uxOrderTransfersLabel.Tag = "multi"
			uxOrderTransferYesRadioButton.Visible = False
			uxOrderTransferNoRadioButton.Visible = False
			uxOrderTransferCheckedListBox.Visible = True
		Else
			uxOrderTransfersLabel.Text = My.Resources.I18nFSetup.YourLicenseFileDoesNotAllowYouToTransferOrdersToELTAVEX
			uxOrderTransfersLabel.Tag = ""
			uxOrderTransferYesRadioButton.Visible = False
			uxOrderTransferNoRadioButton.Visible = False
			uxOrderTransferCheckedListBox.Visible = False
		End If

		Return

myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.DisplayOrderTransferOptions")
	End Sub

	''' <summary>
	''' Loads a fresh license object from the downloaded XML or from the chosen file, depending on
	''' the source radio button. Returns the license's Base64 form when it is valid, and an empty
	''' string when it is not.
	''' </summary>
	Private Function GetLicenseData() As String
		On Error GoTo myError

		Dim lic As QuickQuote.Interfaces.CatalogManager.ILicense = mrCatalogManager.LicenseFactory()

		If Me.uxLicenseFileSourcePortalRadioButton.Checked Then
			lic.LoadFromXML(msLicenseXML)
		Else
			'use license file
			lic.Load(Me.uxLicenseFileTextBox.Text)
		End If

		If lic.IsLicenseValid Then
			Return lic.ToBase64String()
		Else
			Return String.Empty
		End If

myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.GetLicenseData")
	End Function

	''' <summary>
	''' Returns the m_pageList index of the page to show after the current one, going forward or
	''' back. Each Select case treats proposedPage as a position in m_pageList. A page that does not
	''' apply sets proposedPage to another page's index without setting allDone, and the loop
	''' evaluates that index next. Example: going forward with no catalog missing a supplier, the
	''' suppliers case sets proposedPage to pgSiteID's index, and that case then stops the loop.
	''' </summary>
	Private Function GetNextPage(goForward As Boolean) As Integer
		On Error GoTo myError

		Dim allDone As Boolean = False
		Dim proposedPage As Integer = 0

		If goForward Then
			proposedPage = m_CurrentPage + 1
		Else
			proposedPage = m_CurrentPage - 1
		End If

		' The loop ends only when a case sets allDone, so every path through a case must either
		' set it or move proposedPage to a case that eventually does.
		Do Until allDone = True
			Select Case proposedPage
				Case 0
					'Page 0 == pgIntro
					proposedPage = m_pageList.IndexOf(EWizardPages.pgIntro)
					allDone = True
				Case 1
					'Page 1 == pgLicenseFile

					Dim bNeedPgLicenseFileSource As Boolean
					bNeedPgLicenseFileSource = True

					Dim sIniFilePath As String = String.Empty

					' The page is skipped when MIDEVIO.INI already holds a non-empty License entry;
					' both calls build the same path.
					If File.Exists(String.Format("{0}{1}MIDEVIO.INI", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), sIniFilePath)) Then
						If Not String.IsNullOrEmpty(IniFunctions.ReadIniString("License", "License", String.Empty, String.Format("{0}{1}MIDEVIO.INI", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), sIniFilePath))) Then
							bNeedPgLicenseFileSource = False
						End If
					End If

					If bNeedPgLicenseFileSource Then
						'License File Source
						proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileSource)
						allDone = True
					Else
						If goForward Then
							'Databases
							proposedPage = m_pageList.IndexOf(EWizardPages.pgDatabases)
						Else
							'Intro
							proposedPage = m_pageList.IndexOf(EWizardPages.pgIntro)
						End If
					End If
				Case 2
					'Page 2 == pgLicenseFileSource
					If Me.uxLicenseFileSourcePortalRadioButton.Checked Then
						'License File Download
						proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileDownload)
						allDone = True
					Else
						If goForward Then
							proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileLocation)
						Else
							'License File Source
							proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileSource)
						End If
					End If
				Case 3
					'Page 3 == pgLicenseFileLocation
					If Me.uxLicenseFileSourceFileRadioButton.Checked Then
						proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileLocation)
						allDone = True
					Else
						If goForward Then
							'Databases
							proposedPage = m_pageList.IndexOf(EWizardPages.pgDatabases)
						Else
							'License File Source
							proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileSource)
						End If
					End If
				Case 4
					'Page 4 == pgDatabases
					Dim sSessionName As String = String.Empty
					' The database page is shown only when SessionName starts with "ICA" or "RDP".
					' Otherwise an unset variable becomes an empty string, and the page is
					' skipped.
					If System.Environment.GetEnvironmentVariable("SessionName") IsNot Nothing Then
						sSessionName = System.Environment.GetEnvironmentVariable("SessionName").ToString()
					End If

					If sSessionName.StartsWith("ICA") OrElse sSessionName.StartsWith("RDP") Then
						proposedPage = m_pageList.IndexOf(EWizardPages.pgDatabases)
						allDone = True
					Else
						' Going back past the database page returns to whichever license page
						' matches the chosen source radio button.
						If goForward Then
							'Directories
							proposedPage = m_pageList.IndexOf(EWizardPages.pgDirectories)
						ElseIf goForward = False Then
							'pgLicenseFile
							If Me.uxLicenseFileSourcePortalRadioButton.Checked Then
								proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileDownload)
							ElseIf Me.uxLicenseFileSourceFileRadioButton.Checked Then
								proposedPage = m_pageList.IndexOf(EWizardPages.pgLicenseFileLocation)
							End If
						End If
					End If
				Case 5
					'Page 5 == pgDirectories
					proposedPage = m_pageList.IndexOf(EWizardPages.pgDirectories)
					allDone = True
				Case 6
					'Page 6 == pgSuppliers
					Dim sCustomerNumber As String = String.Empty
					If Me.uxLicenseFileSourcePortalRadioButton.Checked Then
						sCustomerNumber = msLicenseXMLCustNo
					Else
						sCustomerNumber = Trim(Me.uxCustNumTextBox.Text)
					End If
					' Catalogs are enabled from the customer number and the license data. The
					' number comes from the downloaded license XML or from the typed text box,
					' depending on the source.
					mrCatalogManager.EnableCatalogs(sCustomerNumber, GetLicenseData())

					' enables catalogs if non-US
					Dim settings As QuickQuote.Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
					settings.nonUSA = QuoteFunctions.SetNonUSA()
					' When settings mark the site as non-USA, EnableCatalogs is called a second
					' time, after the nonUSA flag has been updated.
					If settings.nonUSA Then
						mrCatalogManager.EnableCatalogs(sCustomerNumber, GetLicenseData())
					End If

					' Both pages are rebuilt here, before either is shown, so they reflect the
					' catalogs just enabled. The m_supplierComboBoxes count used below depends on
					' this rebuild.
					DisplayCatalogSuppliers()
					DisplayOrderTransferOptions()

					mbSuppliersNeeded = CatalogsMissingSuppliers()
					' The suppliers page is skipped when no catalog lacks a supplier, or when
					' catalogs lack one but no enabled catalog produced a combo to choose it with.
					If mbSuppliersNeeded = False OrElse (mbSuppliersNeeded AndAlso m_supplierComboBoxes.Count = 0) Then
						If goForward Then
							'pgSiteID
							proposedPage = m_pageList.IndexOf(EWizardPages.pgSiteID)
						Else
							'pgDirectories
							proposedPage = m_pageList.IndexOf(EWizardPages.pgDirectories)
						End If
					Else
						proposedPage = m_pageList.IndexOf(EWizardPages.pgSuppliers)
						allDone = True
					End If
				Case 7
					'Page 7 == pgSiteID
					proposedPage = m_pageList.IndexOf(EWizardPages.pgSiteID)
					allDone = True
				Case 8
					'Page 8 == pgOrderTransfers
					Dim bOrderTransfersNeeded As Boolean = False

					' Uses the same enabled and CanTransferToEltaVex filter as
					' DisplayOrderTransferOptions; keep them in step or the page can open with
					' nothing listed.
					For Each catalog As QuickQuote.Interfaces.CatalogManager.ICatalog In mrCatalogManager.Catalogs
						If Not catalog.Enabled Then Continue For

						If mrLicense.CanTransferToEltaVex(catalog.CatalogConfig.CompanyEPCID) = False Then Continue For

						bOrderTransfersNeeded = True
						Exit For
					Next catalog

					If bOrderTransfersNeeded Then
						proposedPage = m_pageList.IndexOf(EWizardPages.pgOrderTransfers)
						allDone = True
					Else
						If goForward Then
							'pgFinished
							proposedPage = m_pageList.IndexOf(EWizardPages.pgFinished)
						Else
							'pgSiteID
							proposedPage = m_pageList.IndexOf(EWizardPages.pgSiteID)
						End If
					End If

				' The info page depends on the order-transfer page's choices: in single mode Yes
				' must be checked, and in multi mode at least one catalog must be ticked. When the
				' Tag is empty, transfers are not licensed and the page is always skipped.
				Case 9
					'Page 9 == pgOrderTransferInfo
					Select Case CStr(Me.uxOrderTransfersLabel.Tag)
						Case "single"
							If Me.uxOrderTransferYesRadioButton.Checked Then
								proposedPage = m_pageList.IndexOf(EWizardPages.pgOrderTransferInfo)
								allDone = True
							Else
								'pgFinished
								If goForward Then
									proposedPage = m_pageList.IndexOf(EWizardPages.pgFinished)
								Else
									'pgOrderTransfers
									proposedPage = m_pageList.IndexOf(EWizardPages.pgOrderTransfers)
								End If
							End If
						Case "multi"
							If Me.uxOrderTransferCheckedListBox.CheckedItems.Count = 0 Then
								If goForward Then
									'pgFinished
									proposedPage = m_pageList.IndexOf(EWizardPages.pgFinished)
								Else
									'pgOrderTransfers
									proposedPage = m_pageList.IndexOf(EWizardPages.pgOrderTransfers)
								End If
							Else
								proposedPage = m_pageList.IndexOf(EWizardPages.pgOrderTransferInfo)
								allDone = True
							End If
						Case Else
							If goForward Then
								'pgFinished
								proposedPage = m_pageList.IndexOf(EWizardPages.pgFinished)
							Else
								'pgOrderTransfers
								proposedPage = m_pageList.IndexOf(EWizardPages.pgOrderTransfers)
							End If
					End Select
				Case 10
					'Page 10 == pgFinished
					proposedPage = m_pageList.IndexOf(EWizardPages.pgFinished)
					allDone = True
			End Select
		Loop

		Return proposedPage

myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.GetNextPage(goForward)", goForward)
	End Function

	''' <summary>
	''' True only when the current license is valid and accepts the given customer number. The
	''' argument is ByRef, so callers passing a variable hand over the variable itself.
	''' </summary>
	Private Function IsValidCustomerNumber(ByRef isTitanCustomerNumber As String) As Boolean
		On Error GoTo myError

		Return (mrLicense.IsLicenseValid() AndAlso
				mrLicense.IsCustomerNumberValid(isTitanCustomerNumber))

myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.IsValidCustomerNumber(isTitanCustomerNumber)", isTitanCustomerNumber)
	End Function


	''' <summary>
	''' Returns whether the wizard may leave the page, and hides the page's panel when it may. When
	''' ibCheckPage is False, no checks run and the result is always True. ibSilent turns off the
	''' messages the check routines would show.
	''' </summary>
	Private Function PageClose(iePage As EWizardPages, ibSilent As Boolean, ibCheckPage As Boolean) As Boolean
		On Error GoTo myError

		PageClose = ibCheckPage

		' Supplier choices are saved on every exit from the suppliers page, including Back and
		' unchecked exits, before any validation.
		If iePage = EWizardPages.pgSuppliers Then SaveCatalogSuppliers()

		If ibCheckPage Then
			Select Case iePage
				Case EWizardPages.pgLicenseFileDownload, EWizardPages.pgLicenseFileLocation
					If Not CheckLicenseFile(Not ibSilent) Then PageClose = False
				Case EWizardPages.pgDatabases
					If Not CheckQuotesDB(Not ibSilent) Then PageClose = False
				Case EWizardPages.pgDirectories
					If Not CheckDirectories(Not ibSilent) Then PageClose = False
				' When transfers are not chosen, the transfer contact fields are reset to the
				' customer details held in settings. This leaves no partly edited info behind.
				Case EWizardPages.pgOrderTransfers
					'Must explicitly cleanup ROE Info
					If Me.uxOrderTransferYesRadioButton.Checked = False Then
						Me.uxROEAddressTextBox.Text = mrSettings.CustAddress
						Me.uxROECityTextBox.Text = mrSettings.CustCity
						Me.uxROECompanyNameTextBox.Text = mrSettings.CustName
						Me.uxROEPhoneTextBox.Text = mrSettings.CustPhone
						Me.uxROEStateTextBox.Text = mrSettings.CustState
						Me.uxROEZipTextBox.Text = mrSettings.CustZip
					End If
				Case EWizardPages.pgOrderTransferInfo
					If Not CheckOrderTransferInfo(Not ibSilent) Then PageClose = False
				Case EWizardPages.pgFinished
					' Closing the final page runs the quotes database repair. Only if it succeeds
					' is the existing-database box updated with msQuotesDB and the page allowed to
					' close.
					If Not RepairQuotesDB() Then
						PageClose = False
					Else
						Me.uxExistingQuotesDbTextBox.Text = msQuotesDB
					End If
				Case Else
			End Select
		Else
			PageClose = True
		End If

		' Only a page that passed its checks is disabled and hidden. A failed check leaves it on
		' screen for correction.
		If PageClose Then
			With m_stepsPanels(iePage)
				.Enabled = False
				.Visible = False
			End With
		End If

		Exit Function
myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.PageClose(iPage,bSilent)", New Object() {iePage, ibSilent})
	End Function

	''' <summary>
	''' Shows a page's panel, updates the window title and gives focus to the first control that
	''' should take input. For example, the supplier page focuses the first combo only when at least
	''' one was built.
	''' </summary>
	Private Sub PageOpen(iPage As EWizardPages, ibGoingForward As Boolean)
		On Error GoTo myError
		'initialize
		Dim fc As Control = Nothing

		'We need to identify the First control Which wants focus to set the focus to it.
		Select Case iPage
			Case EWizardPages.pgIntro
				fc = Me.uxNavigationNextButton
			Case EWizardPages.pgLicenseFileSource
				If Me.uxLicenseFileSourceFileRadioButton.Checked Then
					fc = Me.uxLicenseFileSourceFileRadioButton
				Else
					fc = Me.uxLicenseFileSourcePortalRadioButton
				End If
			Case EWizardPages.pgLicenseFileDownload
				fc = Me.uxUserNameTextBox
			Case EWizardPages.pgLicenseFileLocation
				fc = Me.uxLicenseFileTextBox
			Case EWizardPages.pgDatabases
				If Me.uxCreateNewQuotesDbRadioButton.Checked Then
					fc = Me.uxCreateNewQuotesDbRadioButton
				Else
					fc = Me.uxUseExistingQuotesDbRadioButton
				End If
			Case EWizardPages.pgDirectories
				fc = Me.uxExportTextBox
			Case EWizardPages.pgSuppliers
				If m_supplierComboBoxes IsNot Nothing AndAlso m_supplierComboBoxes.Count > 0 Then
					fc = m_supplierComboBoxes(0)
				End If
			Case EWizardPages.pgSiteID
				fc = Me.uxSiteIdTextBox
			Case EWizardPages.pgOrderTransfers
				If Me.uxOrderTransferYesRadioButton.Visible Then
					fc = Me.uxOrderTransferYesRadioButton
				Else
					fc = Me.uxOrderTransferCheckedListBox
				End If
			Case EWizardPages.pgOrderTransferInfo
				fc = Me.uxROECompanyNameTextBox
			Case EWizardPages.pgFinished
				fc = Me.uxNavigationFinishButton
				' The Finish button is enabled here, so the enabled test below lets it take focus.
				fc.Enabled = True
			Case Else
		End Select

		With m_stepsPanels(iPage)
			.BorderStyle = BorderStyle.None
			.Enabled = True
			.BringToFront()
			.Visible = True

			' The title becomes the form's Tag text, a dash and the page panel's Text, such as
			' "Setup - Directories".
			Me.Text = String.Format("{0} - {1}", Me.Tag, .Text)
		End With

		If fc IsNot Nothing Then
			'set focus to the first control on the page by helping the system stop at this tab key
			If fc.Enabled Then SetFocusedControl(fc)
		End If
		' Buttons are set for the page at m_CurrentPage, not for iPage, so m_CurrentPage must
		' already point to the opened page for them to match.
		PageUpdateUI(m_pageList.Item(m_CurrentPage))

		Exit Sub
myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.PageOpen(iPage)", iPage)
	End Sub

	''' <summary>
	''' Keeps the database page's text boxes and browse buttons in step with its radio buttons. For
	''' the current page, it also enables Back, Next and Finish.
	''' </summary>
	Private Sub PageUpdateUI(iePage As EWizardPages)
		On Error GoTo myError

		Dim bActivateBack As Boolean
		Dim bActivateNext As Boolean
		Dim bActivateFinished As Boolean

		If iePage = EWizardPages.pgDatabases Then
			SetTextBoxEnabled(Me.uxExistingQuotesDbTextBox, Me.uxUseExistingQuotesDbRadioButton.Checked)
			Me.uxBrowseExistingQuotesDbButton.Enabled = Me.uxUseExistingQuotesDbRadioButton.Checked

			SetTextBoxEnabled(Me.uxNewQuotesDbTextBox, Me.uxCreateNewQuotesDbRadioButton.Checked)
			Me.uxBrowseNewQuotesDbButton.Enabled = Me.uxCreateNewQuotesDbRadioButton.Checked
		End If

		' A call for a page that is not current only refreshes that page's controls and leaves the
		' navigation buttons alone.
		If iePage = m_pageList.Item(m_CurrentPage) Then
			'Determine Back, Next and finish button status
			With Me
				Select Case m_pageList.Item(m_CurrentPage)
					Case EWizardPages.pgIntro
						bActivateBack = False
						bActivateNext = True
						bActivateFinished = False
					Case EWizardPages.pgLicenseFileSource,
						 EWizardPages.pgLicenseFileDownload,
						 EWizardPages.pgLicenseFileLocation,
						 EWizardPages.pgDatabases,
						 EWizardPages.pgDirectories,
						 EWizardPages.pgSuppliers,
						 EWizardPages.pgSiteID,
						 EWizardPages.pgOrderTransfers,
						 EWizardPages.pgOrderTransferInfo

						bActivateBack = True
						' Next follows PageValid, so it stays disabled until the page's input
						' passes the checks below.
						bActivateNext = PageValid(m_pageList.Item(m_CurrentPage))
						bActivateFinished = False
					Case EWizardPages.pgFinished
						bActivateBack = True
						bActivateNext = False
						bActivateFinished = True
				End Select

				'Activate/Deactivate Back button
				.uxNavigationBackButton.Enabled = bActivateBack

				'Activate/Deactivate Next button
				.uxNavigationNextButton.Enabled = bActivateNext

				'Activate/Deactivate Finished button
				.uxNavigationFinishButton.Enabled = bActivateFinished

			End With
		End If

		Exit Sub
myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.PageUpdateUI")
	End Sub

	''' <summary>
	''' Checks a page's input without side effects on the form, except the license-download case,
	''' which passes msLicenseXMLCustNo by reference. PageUpdateUI calls it to enable Next.
	''' </summary>
	Private Function PageValid(iPage As EWizardPages) As Boolean
		On Error GoTo myError

		Dim sQuotesDB As String
		Dim cbx As ComboBox
		Select Case iPage
			Case EWizardPages.pgIntro
				PageValid = True
			Case EWizardPages.pgLicenseFileSource
				PageValid = Me.uxLicenseFileSourcePortalRadioButton.Checked OrElse Me.uxLicenseFileSourceFileRadioButton.Checked
			' msLicenseXMLCustNo is passed as the variable itself, so IsValidCustomerNumber could
			' change it.
			Case EWizardPages.pgLicenseFileDownload
				' set module vars
				PageValid = IsValidCustomerNumber(msLicenseXMLCustNo)
			Case EWizardPages.pgLicenseFileLocation
				' The extra parentheses make the argument an expression, so VB passes a temporary
				' and nothing can be written back to the text box.
				PageValid = IsValidCustomerNumber((Me.uxCustNumTextBox.Text))
			Case EWizardPages.pgDatabases
				If Me.uxCreateNewQuotesDbRadioButton.Checked Then
					'If we are creating a new quote database check that txtCreateQuoteDBName is populated
					PageValid = (Not String.IsNullOrEmpty(Trim(Me.uxNewQuotesDbTextBox.Text)))
				Else
					'If we are choosing an existing database, check that specified txtFindDB exists
					sQuotesDB = Trim(Me.uxExistingQuotesDbTextBox.Text)
					PageValid = True
					If String.IsNullOrEmpty(sQuotesDB) = True Then PageValid = False
					' An existing database passes only when its trimmed path is non-empty and the
					' file exists on disk.
					If File.Exists(sQuotesDB) = False Then PageValid = False
				End If
			Case EWizardPages.pgDirectories
				If (Not String.IsNullOrEmpty(Trim(Me.uxImportTextBox.Text))) AndAlso
						(Not String.IsNullOrEmpty(Trim(Me.uxExportTextBox.Text))) AndAlso
					(Not String.IsNullOrEmpty(Trim(Me.uxArchiveTextBox.Text))) Then
					PageValid = True
				Else
					PageValid = False
				End If
			Case EWizardPages.pgSuppliers
				PageValid = True 'we will overwrite if we find a non-valid entry
				For Each cbx In m_supplierComboBoxes
					' A page with no supplier combos is valid. Otherwise every visible combo needs
					' a selection, and a combo with none fails.
					If cbx.Visible AndAlso String.IsNullOrEmpty(cbx.Text) Then
						PageValid = False
						Exit For
					End If
				Next
			Case EWizardPages.pgSiteID
				' The site ID must be exactly three characters. "AB" and "ABCD" both fail, and an
				' empty box has length 0.
				If Len(Me.uxSiteIdTextBox.Text) = 3 Then
					PageValid = True
				Else
					PageValid = False
				End If
			Case EWizardPages.pgOrderTransfers
				PageValid = True
			Case EWizardPages.pgOrderTransferInfo
				PageValid = CheckOrderTransferInfo(False)
			Case EWizardPages.pgFinished
				PageValid = True
		End Select

		Exit Function
myError:
		If ErrMustStop() Then Resume
		ErrorIn("FSetup.PageValid(iPage)", iPage)
	End Function

#End Region

End Class
