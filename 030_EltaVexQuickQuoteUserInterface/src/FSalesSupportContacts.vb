' Shows one catalog's status and versions together with the sales support contacts for the entity
' it belongs to. InitializeObject must run before the form loads: it stores the catalog and loads
' the plant contact list, trying the cloud feed first and falling back to the local feed on a
' WebException. On Load the combo box is filled with every catalog and the stored catalog's Index
' is selected, which raises SelectedIndexChanged and so fills the fields through ShowCatalogInfo.
' Contact details come from the plant whose code matches the catalog's entity, or else from the
' catalog's own entity record. Option Compare Text makes the string = and <> comparisons below
' case-insensitive.
Option Compare Text

Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.UIManager

Friend Class FSalesSupportContacts
	
	'---------------------------------------------------------------------------------------------------------------
	Private mrCatalog As Interfaces.CatalogManager.ICatalog
	'---------------------------------------------------------------------------------------------------------------
	Private mPlants As List(Of Plants)
	'---------------------------------------------------------------------------------------------------------------
	Private mIsConfigAvailable As Boolean
	'---------------------------------------------------------------------------------------------------------------
	Public Sub InitializeObject(ByVal irCatalog As Interfaces.CatalogManager.ICatalog)
		' The catalog is stored before plants load, and both must be set before Load, which reads
		' mrCatalog.Index.
		mrCatalog = irCatalog
		InitializePlants()

	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Public Function IsContactsAvailable() As Boolean
		Return mIsConfigAvailable

	End Function
	'---------------------------------------------------------------------------------------------------------------
	Private Sub ShowCatalogInfo()
		On Error GoTo ErrorHandler
		' With no selection Nothing is passed, which leaves every field showing its previous
		' values.
		If cboCatalogs.SelectedItem IsNot Nothing Then
			ShowCatalogInfo(CType(cboCatalogs.SelectedItem, CatalogListInfo).Catalog)
		Else
			ShowCatalogInfo(Nothing)
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.ShowCatalogInfo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Function GetPlant(ByVal irCatalog As Interfaces.CatalogManager.ICatalog) As Plants
		Dim result As Plants

		' Under Option Compare Text a plant code "abc" matches an entity "ABC".
		Dim plantFilter As Func(Of Plants, Boolean) = Function(s) s.Plant.Code = irCatalog.CatalogSettings.Entity
		Dim currentPlants = From plant In mPlants Where plantFilter(plant) Select plant

		' FirstOrDefault yields Nothing when no plant code matches, including when mPlants is
		' empty.
		If currentPlants IsNot Nothing Then
			result = currentPlants.FirstOrDefault()
		Else
			result = Nothing
		End If

		Return result
	End Function
	'---------------------------------------------------------------------------------------------------------------
	Private Sub ShowCatalogInfo(ByVal irCatalog As Interfaces.CatalogManager.ICatalog)
		On Error GoTo ErrorHandler

		' A Nothing catalog skips all updates.
		If irCatalog IsNot Nothing Then
			With irCatalog
				Me.txtCatalogStatus.Text = .StatusDescription
				Me.txtDataVersion.Text = .DBVersion
				Me.txtRulesVersion.Text = .Version.ToString
				picCatalogIcon.Image = .Icon.ToBitmap
			End With

			If mPlants Is Nothing Then
				txtEMail.Visible = False
				txtPhone.Visible = False
				txtFax.Visible = False
				txtAddress.Visible = False
			Else
				Dim lrPlant As Plants = GetPlant(irCatalog)

				' Three outcomes: with no matching plant but a non-empty entity key found in
				' Entities, the entity's own contacts are shown; with an empty entity or no plant,
				' the fields are hidden; otherwise the plant's contacts are shown. For example,
				' entity "X" with no plant coded "X" and an Entities entry "X" takes the first
				' branch.
				If lrPlant Is Nothing AndAlso irCatalog.CatalogSettings.Entity <> String.Empty AndAlso irCatalog.Entities.ContainsKey(irCatalog.CatalogSettings.Entity) Then
					Dim lrEntity As Interfaces.CatalogManager.IEntity = irCatalog.Entities.Item(irCatalog.CatalogSettings.Entity)
					Dim lsAddress As New System.Text.StringBuilder

					With lrEntity
						txtEMail.Visible = True
						txtPhone.Visible = True
						txtFax.Visible = True
						txtAddress.Visible = True
						txtEMail.Text = .SalesSupportEMail
						txtPhone.Text = .SalesSupportPhone
						txtFax.Text = .SalesSupportFax
						' Address lines are added only when non-empty, each ending with a newline,
						' the last included; City "Springfield", State "IL", Zip "62701" gives the
						' line "Springfield, IL 62701". State and Zip appear only when City is
						' set.
						If Not String.IsNullOrEmpty(.Description) Then lsAddress.Append(.Description).Append(ControlChars.NewLine)
						If Not String.IsNullOrEmpty(.Address1) Then lsAddress.Append(.Address1).Append(ControlChars.NewLine)
						If Not String.IsNullOrEmpty(.Address2) Then lsAddress.Append(.Address2).Append(ControlChars.NewLine)
						If Not String.IsNullOrEmpty(.City) Then lsAddress.AppendFormat("{0}, {1} {2}", .City, .State, .Zip).Append(ControlChars.NewLine)
						If Not String.IsNullOrEmpty(.Country) Then lsAddress.Append(.Country).Append(ControlChars.NewLine)
						txtAddress.Text = lsAddress.ToString()
					End With
				ElseIf irCatalog.CatalogSettings.Entity = String.Empty OrElse lrPlant Is Nothing Then
					txtEMail.Visible = False
					txtPhone.Visible = False
					txtFax.Visible = False
					txtAddress.Visible = False
				Else
					txtEMail.Visible = True
					txtPhone.Visible = True
					txtFax.Visible = True
					txtAddress.Visible = True
					txtEMail.Text = lrPlant.Email
					txtPhone.Text = lrPlant.Phone
					txtFax.Text = lrPlant.Fax

					Dim addressBuilder As New System.Text.StringBuilder
					' The plant address is built the same way, but it has no country line.
					If Not String.IsNullOrEmpty(lrPlant.Address.Name) Then addressBuilder.Append(lrPlant.Address.Name).Append(ControlChars.NewLine)
					If Not String.IsNullOrEmpty(lrPlant.Address.Street1) Then addressBuilder.Append(lrPlant.Address.Street1).Append(ControlChars.NewLine)
					If Not String.IsNullOrEmpty(lrPlant.Address.Street2) Then addressBuilder.Append(lrPlant.Address.Street2).Append(ControlChars.NewLine)
					If Not String.IsNullOrEmpty(lrPlant.Address.City) Then addressBuilder.AppendFormat("{0}, {1} {2}", lrPlant.Address.City, lrPlant.Address.State, lrPlant.Address.PostCode).Append(ControlChars.NewLine)
					txtAddress.Text = addressBuilder.ToString()
				End If
			End If
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.ShowCatalogInfo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub cboCatalogs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCatalogs.SelectedIndexChanged
		On Error GoTo ErrorHandler
		
		' Also runs for the selection set during Load, so the initial catalog is displayed without
		' a separate call.
		ShowCatalogInfo()

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.cboCatalogs_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
		On Error GoTo ErrorHandler

		Me.Close()

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.cmdClose_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub FSalesSupportContacts_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		On Error GoTo ErrorHandler

		'Set the title to include the shortname of the company being used for this process.
		Me.Text = String.Format(My.Resources.I18nFSalesSupportContacts.CatalogSupportContacts, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)

		'---------------------------------------------------------------------------
		'Add all catalogs to the list box for selection
		'---------------------------------------------------------------------------
		For Each lrCatalog As Interfaces.CatalogManager.ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
			' Each item wraps its catalog; ShowCatalogInfo casts SelectedItem back to
			' CatalogListInfo, so every item must be of that type.
			Me.cboCatalogs.Items.Add(New CatalogListInfo(lrCatalog))
		Next

		'---------------------------------------------------------------------------
		'Highlight the current catalog ready for use
		'---------------------------------------------------------------------------
		cboCatalogs.SelectedIndex = mrCatalog.Index

		' With one catalog or none there is nothing to choose, so the combo box is disabled and
		' greyed. The selection above assumes Index matches the catalog's position in this list.
		If cboCatalogs.Items.Count <= 1 Then
			cboCatalogs.Enabled = False
			cboCatalogs.BackColor = System.Drawing.SystemColors.Control
		End If

		Dim liRightMargin As Integer
		Dim lrGraphics As System.Drawing.Graphics
		' Section lines stretch to 8 pixels short of the client area's right edge.
		liRightMargin = Me.ClientRectangle.Width - 8
		lrGraphics = Me.CreateGraphics
		' Each header label is sized to its measured text before AdjustSectionHeader positions the
		' lines around it; the lines are then widened to the margin, the second matching the
		' first.
		lblCatalogInformation.Width = lrGraphics.MeasureString(lblCatalogInformation.Text, lblCatalogInformation.Font).ToSize.Width
		AdjustSectionHeader(_linLine_0, _linLine_1, lblCatalogInformation)
		_linLine_0.Width = liRightMargin - _linLine_0.Left
		_linLine_1.Width = _linLine_0.Width
		lblSalesContactInformation.Width = lrGraphics.MeasureString(lblSalesContactInformation.Text, lblSalesContactInformation.Font).ToSize.Width
		' The graphics object is released only after both labels are measured.
		lrGraphics.Dispose()
		AdjustSectionHeader(_linLine_2, _linLine_3, lblSalesContactInformation)
		_linLine_2.Width = liRightMargin - _linLine_2.Left
		_linLine_3.Width = _linLine_2.Width

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.Form_Load", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	'==============================================================================
	Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles txtAddress.Enter, txtRulesVersion.Enter, txtPhone.Enter, txtFax.Enter, txtDataVersion.Enter, txtCatalogStatus.Enter, txtEMail.Enter
		On Error GoTo ErrorHandler

		' Entering any of these text boxes goes through SelectTextOnEnter with False as the second
		' argument.
		SelectTextOnEnter(CType(sender, TextBox), False)

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub txtEMail_Click(sender As Object, e As EventArgs) Handles txtEMail.Click
		On Error GoTo ErrorHandler

		' A click on a non-empty address starts an email to it with empty second and third
		' arguments.
		If Not String.IsNullOrEmpty(txtEMail.Text) Then
			SendEmail(txtEMail.Text, String.Empty, String.Empty, True)
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.txtEMail_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub txtEMail_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEMail.KeyDown
		On Error GoTo ErrorHandler

		' Ctrl+Enter or Ctrl+Space sends the email from the keyboard; Handled keeps the key from
		' reaching the text box. No empty check is made here.
		If e.Control And (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space) Then
			e.Handled = True
			SendEmail(txtEMail.Text, String.Empty, String.Empty, True)
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		Call ErrorIn("FSalesSupportContacts.txtEMail_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub InitializeContactConfiguration(ByVal contactConfigution As ContactConfigurationFrom)
		Dim contactconfig As New ContactConfiguration(contactConfigution)
		' Availability is read from the configuration before any feed is loaded.
		mIsConfigAvailable = contactconfig.IsConfigAvailable

		' Only the cloud feed is passed to SaveAnyChanges; the local feed is read as is.
		If contactConfigution = ContactConfigurationFrom.Cloud Then
			mPlants = contactconfig.AzureFeed()
			contactconfig.SaveAnyChanges(mPlants)
		Else
			mPlants = contactconfig.LocalFeed()
		End If
	End Sub
	'---------------------------------------------------------------------------------------------------------------
	Private Sub InitializePlants()
		' A WebException from the cloud path retries with the local source; an exception thrown by
		' that retry is not caught by the sibling handler and leaves this method. Any other
		' exception is shown in a message box and leaves mPlants unchanged, so contacts stay
		' hidden when it was never set.
		Try
			InitializeContactConfiguration(ContactConfigurationFrom.Cloud)
		Catch ex As Net.WebException
			InitializeContactConfiguration(ContactConfigurationFrom.Local)
		Catch ex As Exception
			MessageBox.Show(ex.ToString, "BUG!")
		End Try
		
	End Sub
End Class
