' Shows a modal dialog that gets customer info XML either by downloading it from a portal through
' an HttpRequest or by taking a file the user picks on disk. The caller calls InitializeObject
' before showing the form, and Load copies those values into the text boxes and runs a first
' validation. CheckCustomerInfoFile and ValidCustomerInfoFile decide whether the current source
' holds XML whose root is qqcustinfo, and they flag failures with an exclamation icon and a
' tooltip. Portal responses reach OnWebRequestStatusUpdate, which stores good XML in
' m_customerInfoXml. OK renames hyphenated names to underscore forms, saves the result as
' QQCustInfo.xml in the application data folder, records that path in settings and has the catalog
' manager reload customer info.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31
Imports CustomControls.TaskDialog.TaskDialog


Friend Class FImportCustInfo
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' CheckCustomerInfoFile puts this image on the info picture boxes when a check fails. It is
	''' filled from ilsOptions in Load just before the first check, so that check can already show
	''' the icon.
	''' </summary>
	Private m_iconExclamation As Image
	Private m_iconInformation As Image

	'Contains plain text customer number that was entered by the user and validated
	Private m_customerNumber As String

	'Contains plain text customer info file as entered or selected by the user and validated
	Private m_customerInfoFile As String

	'Contains validated XML customer info data as obtained from the portal
	Private m_customerInfoXml As String

	''' <summary>
	''' Built once in the constructor and shared by the browse handler and CheckCustomerInfoFile, so
	''' both show the same wording for a file that fails ValidCustomerInfoFile.
	''' </summary>
	Private ReadOnly mc_MsgInvalidCustomerInfoFile As String

	'Contains CatalogManager object
  Private m_catalogManager As ICatalogManager = QQContainer.CatalogManager

  ''' <summary>
  ''' Set when the browse dialog rejects a file and cleared when CheckCustomerInfoFile passes. While
  ''' it is set, cmdOK_Click closes the dialog without saving or reloading.
  ''' </summary>
  Private m_userSelectedInvalidCustInfoFile As Boolean = False

	'Contains HttpRequest object
	Private m_webRequest As HttpRequest


	#Region "initialization"
	''' <summary>
	''' Fills placeholder {0} of the invalid-file message with the support email from configuration.
	''' Because the field is ReadOnly, only the constructor can assign it.
	''' </summary>
	Public Sub New()
		InitializeComponent()

    mc_MsgInvalidCustomerInfoFile = String.Format(My.Resources.I18nFImportCustInfo.TheFileYouSelectedDoesNotAppearToContainValidCustomerInformationPleaseContactYourLocalSalesRepresentativeOrEmail_0_ToResolveThisIssue, QQContainer.Configuration.ProductTechnicalSupportEmail)

  End Sub
	#End Region

	#Region "properties"
	''' <summary>
	''' Read by the caller after the dialog closes. It is the value passed to InitializeObject until
	''' OK copies txtCustNum, and Cancel empties it.
	''' </summary>
	Public ReadOnly Property CustomerNumber() As String
		Get
			Return m_customerNumber
		End Get
	End Property

	''' <summary>
	''' After a successful OK this is the saved copy's path (ApplicationDataFolder\QQCustInfo.xml),
	''' not the path the user typed, because SaveCustomerInfoFile overwrites the field. Cancel
	''' empties it.
	''' </summary>
	Public ReadOnly Property CustomerInfoFile() As String
		Get
			Return m_customerInfoFile
		End Get
	End Property

	''' <summary>
	''' Holds the last portal download, or the file text read by OK. Cancel does not clear it.
	''' </summary>
	Public ReadOnly Property CustomerInfoXML() As String
		Get
			Return m_customerInfoXml
		End Get
	End Property
	#End Region
	
	#Region "methods"
	''' <summary>
	''' Must run before the form is shown, since FImportCustInfo_Load copies both values into the
	''' text boxes. In the error handler, ErrMustStop decides between Resume, which retries the
	''' failing statement, and reporting through ErrorIn.
	''' </summary>
	Public Sub InitializeObject(ByVal customerInfoFile As String, ByVal customerNumber As String)
		On Error GoTo ErrorHandler

		m_customerNumber = customerNumber
		m_customerInfoFile = customerInfoFile

		Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.InitializeObject(customerInfoFile,customerNumber)", New Object() {customerInfoFile, customerNumber}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Returns MsgBoxStyle.OkOnly when the selected source is valid and MsgBoxStyle.Exclamation
	''' otherwise. validationError is only assigned on failure, so on success it keeps its default
	''' of 0, which equals OkOnly. Each call also refreshes the icon and tooltip for the active
	''' mode, and it shows the error in a TaskDialog only when showMsgBox is True.
	''' </summary>
	Private Function CheckCustomerInfoFile(Optional ByVal showMsgBox As Boolean = False) As MsgBoxStyle
		On Error GoTo ErrorHandler

		Dim custInfoFile As String
		Dim custNum As String
		Dim validationError As MsgBoxStyle
		Dim errorMsg As String

		custNum = txtCustNum.Text
		custInfoFile = String.Empty
		errorMsg = String.Empty

    ' Portal mode reads no file. It validates the XML kept from the last successful download, and
    ' before any download that value is Nothing, so the check fails.
    If optCustomerInfoLocation_Portal.Checked Then
      'Determine whether file exists and is accessible

      If Not ValidCustomerInfoFile(m_customerInfoXml) Then
        errorMsg = My.Resources.I18nFImportCustInfo.TheCustomerDataCouldNotBeLoadedPleaseInformPartnersTechSupportAndTryAgainLater

        ToolTip1.SetToolTip(imgCustomerNumberInfo,errorMsg)
        validationError = MsgBoxStyle.Exclamation
      End If

      ' The icon is hidden on success, so a fixed error no longer shows a stale warning.
      With imgCustomerNumberInfo
        Select Case validationError
          Case MsgBoxStyle.Exclamation
            .Image = m_iconExclamation
            .Visible = True
          Case Else
            .Visible = False
        End Select
      End With
		Else
      ' Trimming makes a name made only of spaces count as missing.
      custInfoFile = Trim(txtCustomerInfoFile.Text)

      If String.IsNullOrEmpty(custInfoFile) Then
        errorMsg = My.Resources.I18nFImportCustInfo.NoCustomerInfoFileHasBeenSpecifiedPleaseSelectOrEnterTheNameOfACustomerInfoFileOnYourComputer

        ToolTip1.SetToolTip(imgCustomerFileInfo, errorMsg)
        validationError = MsgBoxStyle.Exclamation

      Else
        If Not IO.File.Exists(custInfoFile) Then
          errorMsg = My.Resources.I18nFImportCustInfo.TheCustomerInfoFileYouSelectedDoesNotExistOrIsUnreachablePleaseSelectOrEnterTheNameOfAnExistingCustomerInfoFileOnYourComputer

          ToolTip1.SetToolTip(imgCustomerFileInfo, errorMsg)
          validationError = MsgBoxStyle.Exclamation
        End If

      End If

      ' The file is read only after the checks above pass, so ReadAllText sees a non-empty path
      ' that exists. For example, an existing file whose root is <other> still fails here and gets
      ' the invalid-file message.
      If validationError = MsgBoxStyle.OkOnly Then
        If Not ValidCustomerInfoFile(My.Computer.FileSystem.ReadAllText(custInfoFile)) Then
          errorMsg = mc_MsgInvalidCustomerInfoFile

          ToolTip1.SetToolTip(imgCustomerFileInfo,mc_MsgInvalidCustomerInfoFile)
          validationError = MsgBoxStyle.Exclamation
        End If
      End If

      With imgCustomerFileInfo
        Select Case validationError
          Case MsgBoxStyle.Exclamation
            .Image = m_iconExclamation
            .Visible = True
          Case Else
            .Visible = False
        End Select
      End With
    End If

		' A passing check means any file rejected earlier by the browse dialog has been replaced.
		If validationError = MsgBoxStyle.OkOnly Then
			m_userSelectedInvalidCustInfoFile = False
		End If

		' Only OK asks for the dialog. Validating, browsing and Load refresh just the icon.
		If showMsgBox And Not (validationError = MsgBoxStyle.OkOnly) Then
			CustomControls.TaskDialog.TaskDialog.Show(errorMsg, validationError)
		End If

		Return validationError

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.CheckCustomerInfoFile(showMsgBox)", showMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Turns hyphenated element and attribute names into underscore forms, then parses the result
	''' and saves it to a fixed file. As a side effect it points m_customerInfoFile at that file.
	''' With empty input nothing is written and the field is left as it was.
	''' </summary>
	Private Sub SaveCustomerInfoFile(ByVal customerInfoXml As String)
    On Error GoTo ErrorHandler
		Dim customerInfoFile As String = String.Empty

		Dim customerInfoXmlDoc As New System.Xml.XmlDocument

    If Not String.IsNullOrEmpty(customerInfoXml) Then

      ' The replacements are case-sensitive plain-text substitutions on the whole string, applied
      ' in order, and the order matters. For example, "eff-end-date" becomes "eff_end_date" before
      ' the general "end-date" rule runs, so that rule no longer matches it. Reversed, the general
      ' rule would give "eff-end_date" and the specific rule would miss it. Both spellings
      ' "Promo-code" and "promo-code" end up as "Promo_code".
      customerInfoXml = customerInfoXml.Replace("Charge-cust", "Charge_cust") _
      .Replace("cust-resstr", "cust_resstr") _
      .Replace("Cust-no", "Cust_no") _
      .Replace("Country-code", "Country_code") _
      .Replace("pric-disc", "pric_disc") _
      .Replace("Override-flag", "Override_flag") _
      .Replace("Disc-seq-no", "Disc_seq_no") _
      .Replace("Pricing-grp", "Pricing_grp") _
      .Replace("Disc-code", "Disc_code") _
      .Replace("eff-start-date", "eff_start_date") _
      .Replace("eff-end-date", "eff_end_date") _
      .Replace("j-price-promo", "j_price_promo") _
      .Replace("Promo-code", "Promo_code") _
      .Replace("promo-code", "Promo_code") _
      .Replace("end-date", "end_date") _
      .Replace("start-date", "start_date") _
      .Replace("j-price-version", "j_price_version") _
      .Replace("in-entity", "in_entity") _
      .Replace("version-code", "version_code") _
      .Replace("cust-pricing-grp", "cust_pricing_grp") _
      .Replace("cust-ent", "cust_ent") _
      .Replace("cust-num", "cust_num") _
      .Replace("cust-charge-num", "cust_charge_num") _
      .Replace("Entity-code", "entity_code")

      ' The same file is overwritten on every successful OK, whatever the source was.
      m_customerInfoFile = IO.Path.Combine(QQContainer.Configuration.ApplicationDataFolder, "QQCustInfo.xml")

      'Save the license info file as the default file
      customerInfoXmlDoc.LoadXml(customerInfoXml)
      ' LoadXml raises on malformed XML, which goes to the error handler before anything is saved.
      ' Saving goes through XmlDocument, so the output is re-serialised rather than copied byte
      ' for byte.
      customerInfoXmlDoc.Save(m_customerInfoFile)
    End If

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.SaveCustomerInfoFile(customerInfoXML)", customerInfoXml, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

	''' <summary>
	''' Returns False for Nothing or an empty string, and for text that LoadXml cannot parse (the
	''' XmlException is caught). Otherwise it returns True only when the document's root element is
	''' named qqcustinfo. The absolute path "/qqcustinfo" matches the root only, so
	''' "&lt;qqcustinfo&gt;&lt;data/&gt;&lt;/qqcustinfo&gt;" passes while
	''' "&lt;root&gt;&lt;qqcustinfo/&gt;&lt;/root&gt;" and "&lt;QQCustInfo/&gt;" fail. Other
	''' exceptions are not caught here and reach the caller's handler.
	''' </summary>
	Private Function ValidCustomerInfoFile(ByVal customerInfoXml As String) As Boolean
    If String.IsNullOrEmpty(customerInfoXml) Then
      Return False
    End If

		Dim custInfoXmlDoc As New System.Xml.XmlDocument
    Dim customerInfoNode As System.Xml.XmlNode

    Try
      custInfoXmlDoc.LoadXml(customerInfoXml)
    Catch xmlException As System.Xml.XmlException
      Return False
    End Try

    customerInfoNode = custInfoXmlDoc.DocumentElement.SelectSingleNode("/qqcustinfo")
    If customerInfoNode IsNot Nothing Then
      Return True
    End If

    Return False
  End Function

	''' <summary>
	''' Moves the file panel onto the portal panel's location so the two panels overlap, and
	''' optCustomerInfoLocation_CheckedChanged then shows only one. Width and height of 0 are
	''' ignored because only Location is specified.
	''' </summary>
	Private Sub InitializeForm()
		On Error GoTo ErrorHandler

		With panCustomerInfoParams_Portal
			.SetBounds(.Left, .Top, 0, 0, BoundsSpecified.Location)
			panCustomerInfoParams_File.SetBounds(.Left, .Top, 0, 0, BoundsSpecified.Location)
		End With

		panCustomerInfoParams_Portal.BorderStyle = BorderStyle.None
		panCustomerInfoParams_File.BorderStyle = BorderStyle.None
		lblPortalStatus.BorderStyle = BorderStyle.None

		With picOptionBorderSunken_Portal
			.Visible = False
			' Border decorations sit 6 px left of and 4 px above their radio button. A button at
			' (20, 30) gets borders at (14, 26).
			.SetBounds(optCustomerInfoLocation_Portal.Left - 6, optCustomerInfoLocation_Portal.Top - 4, 0, 0, BoundsSpecified.Location)
		End With
		With cmdOptionBorderRaised_Portal
			.Visible = False
			.SetBounds(optCustomerInfoLocation_Portal.Left - 6, optCustomerInfoLocation_Portal.Top - 4, 0, 0, BoundsSpecified.Location)
		End With
		With picOptionBorderSunken_File
			.Visible = False
			.SetBounds(optCustomerInfoLocation_File.Left - 6, optCustomerInfoLocation_File.Top - 4, 0, 0, BoundsSpecified.Location)
		End With
		With cmdOptionBorderRaised_File
			.Visible = False
			.SetBounds(optCustomerInfoLocation_File.Left - 6, optCustomerInfoLocation_File.Top - 4, 0, 0, BoundsSpecified.Location)
		End With

		' Each BringToFront call puts its control on top, so the last calls win. The parameter
		' panels end up over the radio buttons, which sit over picEdge, the sunken borders, the
		' container and the raised borders.
		cmdOptionBorderRaised_Portal.BringToFront()
		cmdOptionBorderRaised_File.BringToFront()
		panCustomerInfoContainer.BringToFront()
		picOptionBorderSunken_Portal.BringToFront()
		picOptionBorderSunken_File.BringToFront()
		picEdge.BringToFront()
		optCustomerInfoLocation_Portal.BringToFront()
		optCustomerInfoLocation_File.BringToFront()
		panCustomerInfoParams_Portal.BringToFront()
		panCustomerInfoParams_File.BringToFront()

		Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.InitializeForm", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Acts on ActiveControl, not on the sender, so it works on whichever control has focus when an
	''' Enter handler calls it. It does nothing unless that control is a TextBox.
	''' </summary>
	Private Sub SelectText()
		On Error GoTo ErrorHandler

		Select Case True
			Case ActiveControl Is Nothing, Not TypeOf (ActiveControl) Is TextBox
				Exit Sub
		End Select

		' If CTRL is currently pressed, allow them to select words with ctrl + arrow key
		If 0 = (GetButtonKeyState() And &H8000) Then
			Dim currentTextBox As TextBox
			currentTextBox = CType(ActiveControl, TextBox)

			' Highlight all text when clicking in the text box.  Otherwise, text is first
			' entered at the beginning of existing text instead of replacing the entire value
			currentTextBox.SelectionStart = 0
			currentTextBox.SelectionLength = Len(currentTextBox.Text)
		End If

		Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.SelectText", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub
	#End Region

  #Region "web request methods"

  ''' <summary>
  ''' StatusUpdate may be raised off the UI thread. When InvokeRequired is True, the method calls
  ''' itself again on the UI thread through Invoke and does nothing else on the first call. Starting
  ''' locks the form and InProgress only updates the label. Done and any other status end the
  ''' request and clear m_webRequest, and the block further down then restores the controls.
  ''' </summary>
  Private Sub OnWebRequestStatusUpdate(ByVal sender As Object, ByVal e As HttpRequest.HttpRequestStatusUpdateEventArgs)
    On Error GoTo ErrorHandler

    Dim customerInfoXml As String
    Dim statusMessage As String = String.Empty

    If cmdGetCustomerInfoFromPortal.InvokeRequired Then
      cmdGetCustomerInfoFromPortal.Invoke(New WebRequestStatusUpdate(AddressOf OnWebRequestStatusUpdate), New Object() {sender, e})

    Else
      Select Case e.Status
        Case UIManager.Enumerations.EHttpRequestStatus.Done
          'The file download is complete

          'Retrieve cust info data
          Dim customerDataNodeText As String
          Dim customerInfoXmlDoc As New System.Xml.XmlDocument
          Dim customerDataNode As System.Xml.XmlNode

          customerInfoXml = e.Data

          ' Malformed data raises here and goes to the error handler. The attribute lookup uses
          ' the hyphenated name cust-no because SaveCustomerInfoFile has not renamed anything yet.
          customerInfoXmlDoc.LoadXml(customerInfoXml)
          customerDataNode = customerInfoXmlDoc.SelectSingleNode("/qqcustinfo/data/@cust-no")

          If customerDataNode Is Nothing Then
            'The data appears invalid
            statusMessage = HttpRequestStatusMessages.InvalidData

          Else
            'Compare the customerNumber from the xml with the user-entered customerNumber
            customerDataNodeText = customerDataNode.Value
            ' The XML is stored whatever this comparison gives. It is only validated later, when
            ' OK calls CheckCustomerInfoFile.
            If StrComp(customerDataNodeText, m_customerNumber, CompareMethod.Binary) Then
              statusMessage = My.Resources.I18nFImportCustInfo.TheCustomerInformationWasGeneratedSuccessfully
            Else
              statusMessage = My.Resources.I18nFImportCustInfo.TheCustomerInformationWasGeneratedSuccessfully
            End If

            'Set the customer info xml object
            m_customerInfoXml = customerInfoXml
          End If

          'Release the HTTP request object
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
        ' The button's caption is saved in Tag and the button becomes a cancel button. A non-empty
        ' Tag is what cmdGetLicenseFromPortal_Click reads as a request in progress.
        Case UIManager.Enumerations.EHttpRequestStatus.Starting
          statusMessage = e.Description

          'Set the form to indicate web request is active
          Me.Cursor = Cursors.AppStarting
          With cmdGetCustomerInfoFromPortal
            .Tag = .Text
            .Text = My.Resources.I18nFImportCustInfo.CancelRequest
          End With
          txtUserName.Enabled = False
          txtPassword.Enabled = False
          fraPortalStatus.Visible = True
          cmdCancel.Enabled = False
          cmdOK.Enabled = False
          optCustomerInfoLocation_File.Enabled = False
        Case UIManager.Enumerations.EHttpRequestStatus.InProgress
          'Report the status of the file transfer
          statusMessage = e.Description
        ' Every other status ends the request. A description "D" with data "X" shows as "D", a
        ' line break, then "(X)".
        Case Else
          statusMessage = e.Description
          If Not String.IsNullOrEmpty(e.Data) Then
            statusMessage = String.Format("{0}{1}({2})", statusMessage, Environment.NewLine, e.Data)
          End If

          'Release the HTTP request object
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
      End Select

      ' An empty message leaves the previous status text on the label.
      If Not String.IsNullOrEmpty(statusMessage) Then
        lblPortalStatus.Text = statusMessage
      End If

      ' m_webRequest is Nothing only after Done or a terminating status. Restoring the caption
      ' from Tag and then clearing Tag lets the next click start a new request.
      If m_webRequest Is Nothing Then
        Me.Cursor = Cursors.Default
        With cmdGetCustomerInfoFromPortal
          .Text = .Tag
          .Tag = String.Empty
        End With
        txtUserName.Enabled = True
        txtPassword.Enabled = True
        cmdCancel.Enabled = True
        cmdOK.Enabled = True
        optCustomerInfoLocation_File.Enabled = True
      End If

      ' Lets pending paint messages run so the label and cursor update while the transfer
      ' continues.
      System.Windows.Forms.Application.DoEvents()

    End If

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ' Event handlers pass EA_NORERAISE and then call HandleError, whereas the helper methods pass
    ' EA_DEFAULT.
    ErrorIn("FImportCustInfo.OnWebRequestStatusUpdate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

#End Region

#Region "control/object methods"
''' <summary>
''' Clears the number and file path so the caller reads empty values after Cancel.
''' </summary>
Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo ErrorHandler

		m_customerInfoFile = String.Empty
		m_customerNumber = String.Empty

		DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()

		Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.cmdCancel_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' The dialog opens on the current text box path when there is one, otherwise in the
	''' application data folder. CheckFileExists makes the dialog itself refuse names that do not
	''' exist.
	''' </summary>
	Private Sub cmdFindCustomerInfoFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindCustomerInfoFile.Click
    On Error GoTo ErrorHandler

    Using fileDialog As System.Windows.Forms.OpenFileDialog = New OpenFileDialog()
      With fileDialog
        .Title = My.Resources.I18nFImportCustInfo.OpenCustomerInfoFile
        .Filter = My.Resources.I18nFImportCustInfo.CustomerInfoFileFilter
        .ShowReadOnly = False
        .Multiselect = False
        .CheckFileExists = True

        If Not String.IsNullOrEmpty(txtCustomerInfoFile.Text) Then
          .FileName = txtCustomerInfoFile.Text
        Else
          .InitialDirectory = QQContainer.Configuration.ApplicationDataFolder
        End If

        ' Any result other than Cancel is treated as a chosen file.
        If .ShowDialog(Me) <> System.Windows.Forms.DialogResult.Cancel Then
          If Not ValidCustomerInfoFile(My.Computer.FileSystem.ReadAllText(.FileName)) Then

            ' The box is cleared, so the later CheckCustomerInfoFile call shows the
            ' no-file-specified warning, and the flag makes OK skip saving.
            m_userSelectedInvalidCustInfoFile = True
            txtCustomerInfoFile.Text = String.Empty
            CustomControls.TaskDialog.TaskDialog.Show(
                mc_MsgInvalidCustomerInfoFile, 
                MsgBoxStyle.Exclamation)

          Else
            txtCustomerInfoFile.Text = .FileName
            ' Putting the caret at the end keeps the end of a long path in view.
            txtCustomerInfoFile.SelectionStart = Len(.FileName)
          End If
        End If

      End With
    End Using

    ' Runs even when the dialog was cancelled, so the icon always reflects the current text.
    CheckCustomerInfoFile(False)
    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.cmdFindCustomerInfoFile_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

	''' <summary>
	''' The button's Tag acts as a toggle. When it is empty or Nothing, a new request starts with
	''' the typed credentials, and the result arrives later through OnWebRequestStatusUpdate.
	''' Otherwise the active request is ended with EndGetFile.
	''' </summary>
	Private Sub cmdGetLicenseFromPortal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetCustomerInfoFromPortal.Click
		On Error GoTo ErrorHandler

		If cmdGetCustomerInfoFromPortal.Tag Is Nothing OrElse String.IsNullOrEmpty(cmdGetCustomerInfoFromPortal.Tag) Then
			'Request the customer info file from the portal
			m_webRequest = New HttpRequest
			AddHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
      m_webRequest.BeginGetFile("https://portal.example/consales/CustInfoOKTA", txtUserName.Text, txtPassword.Text)

    Else
			'Cancel the web request
			If Not m_webRequest Is Nothing Then
				m_webRequest.EndGetFile()
			End If

		End If

		Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.cmdGetLicenseFromPortal_Click(sender,e)", New Object() {sender, e}, 42, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' ValidateChildren first raises Validating on child controls, which refreshes the file icon.
	''' If the check fails, focus goes to the field for the active mode and the dialog stays open.
	''' </summary>
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		On Error GoTo ErrorHandler

		ValidateChildren()

    Select Case True
      Case CheckCustomerInfoFile(showMsgBox:=True) <> MsgBoxStyle.OkOnly
        If optCustomerInfoLocation_Portal.Checked Then
          txtUserName.Focus()
        ElseIf optCustomerInfoLocation_File.Checked Then
          txtCustomerInfoFile.Focus()
        End If
      Case Else

        ' This flag is set when the browse dialog rejects a file and cleared when a check passes.
        ' While it is set, OK closes with DialogResult.OK without saving, updating settings or
        ' reloading.
        If Not m_userSelectedInvalidCustInfoFile Then 
          m_customerNumber = txtCustNum.Text
          If optCustomerInfoLocation_Portal.Checked Then
            ' In portal mode the XML comes from the download kept in m_customerInfoXml. In file
            ' mode the field is replaced with the file's text.
            m_customerInfoFile = String.Empty
          Else
            m_customerInfoFile = txtCustomerInfoFile.Text
            m_customerInfoXml = My.Computer.FileSystem.ReadAllText(m_customerInfoFile)
          End If

          'The license info file should be saved as the default file in the application data folder
          SaveCustomerInfoFile(m_customerInfoXml)

          'Update settings
          QQContainer.Settings.CustInfoFile = m_customerInfoFile

          'Allow the catalogManager to validate the new cust info
          Me.Cursor = Cursors.WaitCursor

          'Load the new cust info
          QQContainer.CatalogManager.LoadCustomerInfo()

          ' Only file mode gets a success dialog. Portal mode has already reported through
          ' lblPortalStatus.
          If optCustomerInfoLocation_File.Checked Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFImportCustInfo.CustInfoUpdateSuccessful, MsgBoxStyle.OkOnly)
          End If

          Me.Cursor = Cursors.Default
        End If

        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Select

    Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.cmdOK_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub FImportCustInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Select Case True
			' Ctrl+D shows or hides the remove button, but only while the file panel is visible.
			' The key is marked handled either way.
			Case e.KeyCode = Keys.D And e.Control = True
				If panCustomerInfoParams_File.Visible Then
					uxRemoveCustomerInfoFileButton.Visible = Not uxRemoveCustomerInfoFileButton.Visible
				End If
				e.Handled = True
		End Select

	End Sub

	''' <summary>
	''' The order matters: the text boxes take the InitializeObject values, the icons are loaded,
	''' then the first check runs so it can set them, and the layout comes last.
	''' </summary>
	Private Sub FImportCustInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrorHandler

		txtCustomerInfoFile.Text = m_customerInfoFile
		txtCustNum.Text = m_customerNumber

		uxRemoveCustomerInfoFileButton.Visible = False

		With ilsOptions
			m_iconExclamation = .Images.Item("icoExclamation")
			m_iconInformation = .Images.Item("icoInformation")
		End With

		CheckCustomerInfoFile(False)
		InitializeForm()

		Exit Sub

ErrorHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("FImportCustInfo.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

  ''' <summary>
  ''' CheckedChanged fires for the button being unchecked as well as the one being checked. Acting
  ''' only when Checked is True means each switch is laid out once, by the newly selected button.
  ''' </summary>
  Private Sub optCustomerInfoLocation_CheckedChanged(ByVal sender As Object, e As EventArgs) Handles optCustomerInfoLocation_File.CheckedChanged, optCustomerInfoLocation_Portal.CheckedChanged
    On Error GoTo ErrorHandler

    If TypeOf sender Is RadioButton Then
      With CType(sender, RadioButton)
        If .Checked Then
          'clear the error status
          If CType(sender, RadioButton) Is optCustomerInfoLocation_Portal Then
            With cmdOptionBorderRaised_Portal
              .Visible = False
            End With
            With picOptionBorderSunken_Portal
              .Visible = True
            End With
            With optCustomerInfoLocation_Portal
              ' A new Font is built from the current one with only the style changed.
              .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            With panCustomerInfoParams_Portal
              .Enabled = True
              .Visible = True
            End With
            cmdOptionBorderRaised_File.Visible = True
            picOptionBorderSunken_File.Visible = False
            With optCustomerInfoLocation_File
              .Font = New System.Drawing.Font(.Font, FontStyle.Regular)
            End With
            With panCustomerInfoParams_File
              .Enabled = False
              .Visible = False
            End With
            With txtUserName
              .SelectionStart = 0
              .SelectionLength = Len(.Text)
              .Focus()
            End With
            With lblPortalStatus
              .Text = My.Resources.I18nFImportCustInfo.EnterYourPortalUserNameAndPasswordAndClickGetCustomerInfoToRetrieveYourCustomerInfoFromThePortal
            End With
            With fraPortalStatus
              .Visible = True
            End With
          Else
            With cmdOptionBorderRaised_Portal
              .Visible = True
            End With
            With picOptionBorderSunken_Portal
              .Visible = False
            End With
            With optCustomerInfoLocation_Portal
              .Font = New System.Drawing.Font(.Font, FontStyle.Regular)
            End With
            panCustomerInfoParams_Portal.Enabled = False
            panCustomerInfoParams_Portal.Visible = False
            cmdOptionBorderRaised_File.Visible = False
            picOptionBorderSunken_File.Visible = True
            With optCustomerInfoLocation_File
              .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            panCustomerInfoParams_File.Enabled = True
            panCustomerInfoParams_File.Visible = True
            With txtCustomerInfoFile
              .SelectionStart = 0
              .SelectionLength = Len(.Text)
              .Focus()
            End With
            fraPortalStatus.Visible = False
          End If

        End If
      End With
    End If

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.optLicenseInfoLocation_Click(sender,e)", New Object() {sender, e}, 42, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' The Enter handlers all go through SelectText, which selects the whole text unless Ctrl is
  ''' held.
  ''' </summary>
  Private Sub txtCustomerInfoFile_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomerInfoFile.Enter
    On Error GoTo ErrorHandler

    SelectText()

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.txtCustomerInfoFile_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Only refreshes the icon. e.Cancel is never set, so focus can always leave the box.
  ''' </summary>
  Private Sub txtCustomerInfoFile_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCustomerInfoFile.Validating
    On Error GoTo ErrorHandler

    CheckCustomerInfoFile(False)

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.txtCustomerInfoFile_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  Private Sub txtPassword_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Enter
    On Error GoTo ErrorHandler

    SelectText()

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.txtPassword_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  Private Sub txtUserName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.Enter
    On Error GoTo ErrorHandler

    SelectText()

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FImportCustInfo.txtUserName_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Reached only after Ctrl+D reveals the button. It clears the path, the stored setting and the
  ''' catalog manager's customer info, then closes with OK. If the box is already empty it clears
  ''' nothing and still closes with OK.
  ''' </summary>
  Private Sub uxRemoveCustomerInfoFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxRemoveCustomerInfoFileButton.Click
    If Not String.IsNullOrEmpty(txtCustomerInfoFile.Text) Then
      txtCustomerInfoFile.Text = String.Empty
      m_customerInfoFile = String.Empty
      QQContainer.Settings.CustInfoFile = String.Empty
      QQContainer.CatalogManager.ClearCustomerInfo()
    End If

    DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

#End Region

#Region "Delegates"
  ''' <summary>
  ''' Has the same signature as OnWebRequestStatusUpdate, so Invoke can call that method back on the
  ''' UI thread.
  ''' </summary>
  Private Delegate Sub WebRequestStatusUpdate(sender As Object, e As HttpRequest.HttpRequestStatusUpdateEventArgs)
#End Region
End Class
