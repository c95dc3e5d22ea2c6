' Event handlers and private types for the FSetup setup wizard form. Load copies the saved
' settings into the page controls, and text, radio, key and validation events then refresh the
' matching wizard page through PageUpdateUI. The license download reports its progress through
' OnWebRequestStatusUpdate, which moves onto the UI thread before it parses the returned license
' and stores it in form fields. The Finish button checks SettingsComplete, closes the current page
' through PageClose and then saves the settings. Every handler shares the same error path, which
' may retry the failing statement or report the error through ErrorIn and HandleError.
Imports System.ComponentModel
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UIManager

Partial Public Class FSetup
    Inherits System.Windows.Forms.Form

#Region "private enums"
    ''' <summary>
    ''' Wizard pages in declaration order, numbered 0 (pgIntro) to 10 (pgFinished). Handlers in this
    ''' file pass these values to PageUpdateUI to say which page's controls to refresh.
    ''' </summary>
    Private Enum EWizardPages
        pgIntro = 0
        pgLicenseFileSource
        pgLicenseFileDownload
        pgLicenseFileLocation
        pgDatabases
        pgDirectories
        pgSuppliers
        pgSiteID
        pgOrderTransfers
        pgOrderTransferInfo
        pgFinished
    End Enum

    ''' <summary>
    ''' Navigation buttons numbered 0 (btnHelp) to 4 (btnFinish) in declaration order.
    ''' </summary>
    Private Enum ENavButtons
        btnHelp = 0
        btnCancel
        btnBack
        btnNext
        btnFinish
    End Enum

    Private Enum EReadyState
        Uninitialized = 0
        Loading = 1
        Loaded = 2
        Interactive = 3
        Complete = 4
    End Enum

#End Region 'private enums

#Region "private types"

    ''' <summary>
    ''' Wraps an IEntity so it can be added to a list control. The control shows ToString, which
    ''' returns the entity's Description, while Entity still gives back the wrapped object.
    ''' </summary>
    Private NotInheritable Class MyEntityListData
        Public Sub New(ByVal entity As IEntity)
            m_entity = entity
        End Sub

        Public ReadOnly Property Entity() As IEntity
            Get
                Return m_entity
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_entity.Description
        End Function

        Private ReadOnly m_entity As IEntity
    End Class

#End Region 'Private Types

#Region "private variables"

#End Region 'Private Variables

#Region "Private Event Handlers"

    ''' <summary>
    ''' Finishes at once when SettingsComplete is true. Otherwise it asks the user to confirm, and a
    ''' No answer leaves the wizard open and unchanged. If PageClose accepts the current page, the
    ''' settings are saved and the dialog returns OK. mbWasCancelled is still set when the settings
    ''' were incomplete, so a confirmed but incomplete finish counts as saved yet cancelled. If
    ''' PageClose rejects the page, nothing is saved and the dialog returns Cancel.
    ''' </summary>
    Private Sub OnNavigateFinishClick(sender As Object, e As EventArgs) Handles uxNavigationFinishButton.Click
        On Error GoTo procError

        Dim valid As Boolean = SettingsComplete()
        Dim doFinish As Boolean
        If valid Then
            doFinish = True
        Else
            doFinish = ( _
                MsgBoxResult.Yes = MsgBox( _
                String.Format(My.Resources.I18nFSetup.DoesNotHaveAllTheInformationItNeedsToRun, vbLf, mrConfig.ProductName), MsgBoxStyle.YesNo, Nothing))
        End If
        If doFinish Then
            ' Passes the current page from m_pageList to PageClose. Only its Boolean result picks
            ' between the save path and the cancel path.
            If PageClose(m_pageList(m_CurrentPage), True, True) Then
                mbWasCancelled = Not valid
                SaveSettings()
                Me.DialogResult() = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                mbWasCancelled = True
                Me.DialogResult() = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        End If
        Exit Sub
' Shared error pattern: when ErrMustStop returns True, Resume runs the failing statement again;
' otherwise the error and the handler's arguments go to ErrorIn with EA_NORERAISE, followed by
' HandleError.
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnNavigateFinishClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' mrFocusedControl is a one-time focus request. It is cleared after the first activation even
    ''' if the control could not take focus, so later activations leave focus alone.
    ''' </summary>
    Private Sub FSetup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error GoTo procError

        If mrFocusedControl IsNot Nothing Then
            If mrFocusedControl.CanFocus Then
                mrFocusedControl.Focus()
            End If
            mrFocusedControl = Nothing
        End If
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.Activated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Sets up the form caption and intro text, fills the supplier and order-transfer lists, then
    ''' copies each stored setting into its text box. These assignments fire the TextChanged
    ''' handlers below, so the page refreshes they trigger run before the form is first shown.
    ''' </summary>
    Private Sub FSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo procError

        uxSupplierListPanel.BorderStyle = BorderStyle.None

        ' VB's ReDim upper bound is inclusive, so 3 catalogs give masSelectedEntities indices 0 to
        ' 3. With no catalogs the array is left as it was.
        If mrCatalogManager.Catalogs.Count > 0 Then
            ReDim masSelectedEntities(mrCatalogManager.Catalogs.Count)
        End If

        FormFunctions.CenterForm(Me)
        Me.Text = String.Format("{0} Setup Wizard", mrConfig.ProductName)
        uxIntroLabel.Text = String.Format(My.Resources.I18nFSetup.WelcomeToTheSetupWizard, mrConfig.CompanyShortName, mrConfig.ProductName)
        ' Tag keeps the plain title ("<product> Setup Wizard") apart from Text, so the caption can
        ' be rebuilt later.
        Me.Tag = Me.Text
        FormFunctions.LoadStandardIcon(Me)

        DisplayCatalogSuppliers()
        DisplayOrderTransferOptions()

        uxOrderTransferNoRadioButton.Checked = True
        uxPortalStatusLabel.BorderStyle = BorderStyle.None
        uxPortalLinkLabel.BorderStyle = BorderStyle.None
        uxPortalLinkLabel.ForeColor = Color.Blue

        ' Together with the blue colour, the underline makes the label look like a hyperlink;
        ' uxPortalLinkLabel_Click opens its text.
        uxPortalLinkLabel.Font = New Font(Font, FontStyle.Underline)

        uxLicenseFileTextBox.Text = mrSettings.LicenseFilePath
        uxCustNumTextBox.Text = mrSettings.CustNum

        uxImportTextBox.Text = mrSettings.ImportFolder
        uxExportTextBox.Text = mrSettings.ExportFolder
        uxArchiveTextBox.Text = mrSettings.ArchiveFolder

        uxSiteIdTextBox.Text = mrSettings.SiteID

        uxROEAddressTextBox.Text = mrSettings.CustAddress
        uxROECityTextBox.Text = mrSettings.CustCity
        uxROECompanyNameTextBox.Text = mrSettings.CustName
        uxROEPhoneTextBox.Text = mrSettings.CustPhone
        uxROEStateTextBox.Text = mrSettings.CustState
        uxROEZipTextBox.Text = mrSettings.CustZip
        uxROEEmailAddressTextBox.Text = mrSettings.CustEmailAddress

        ' An empty stored path leaves the text box's existing text in place instead of blanking
        ' it.
        If Not String.IsNullOrEmpty(mrSettings.MIDEVIOOrderEngineMDB) Then
            uxExistingQuotesDbTextBox.Text = mrSettings.MIDEVIOOrderEngineMDB
        End If

        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Matches OnWebRequestStatusUpdate's signature, so the handler can pass itself to
    ''' Control.Invoke.
    ''' </summary>
    Private Delegate Sub WebRequestStatusUpdate(sender As Object, e As HttpRequest.HttpRequestStatusUpdateEventArgs)

    ''' <summary>
    ''' Can be raised on a worker thread. It then sends itself to the UI thread through the button's
    ''' Invoke and does all control work only on that second pass.
    ''' </summary>
    Private Sub OnWebRequestStatusUpdate(ByVal sender As Object, ByVal e As HttpRequest.HttpRequestStatusUpdateEventArgs)
        On Error GoTo procError

        If uxGetLicenseFromPortalButton.InvokeRequired Then
            uxGetLicenseFromPortalButton.Invoke(New WebRequestStatusUpdate(AddressOf OnWebRequestStatusUpdate), sender, e)
        Else

            Dim errorMessage As String = String.Empty
            Dim portal As String = String.Empty

            uxPortalStatusLabel.BorderStyle = BorderStyle.None
            uxPortalLinkLabel.BorderStyle = BorderStyle.None

            ' Cancelled and ExitThread only show the description and keep the StatusUpdate
            ' subscription. Complete and every other status detach the handler and release
            ' mrWebRequest.
            Select Case e.Status
                Case UIManager.Enumerations.EHttpRequestStatus.RequestCancelled
                    errorMessage = e.Description
                    portal = String.Empty
                Case UIManager.Enumerations.EHttpRequestStatus.ExitThread
                    errorMessage = e.Description
                    portal = String.Empty
                Case UIManager.Enumerations.EHttpRequestStatus.Complete

                    ' Puts back the button caption held in Tag and clears Tag, then restores the
                    ' cursor and all five navigation buttons.
                    uxGetLicenseFromPortalButton.Text = CStr(uxGetLicenseFromPortalButton.Tag)
                    uxGetLicenseFromPortalButton.Tag = String.Empty

                    Me.Cursor = Cursors.Default

                    uxNavigationHelpButton.Enabled = True
                    uxNagivationCancelButton.Enabled = True
                    uxNavigationBackButton.Enabled = True
                    uxNavigationNextButton.Enabled = True
                    uxNavigationFinishButton.Enabled = True

                    ' The payload is decrypted with a fixed key before it is parsed as XML.
                    Dim licenseXML As String = Encryption.EnDeCrypt(e.Data, "LICENSE_KEY_PLACEHOLDER")
                    Dim licDoc As New Xml.XmlDocument
                    ' With XmlResolver set to Nothing, LoadXml resolves no external DTDs or
                    ' entities, so the license parse needs nothing beyond the returned string.
                    licDoc.XmlResolver = Nothing
                    licDoc.LoadXml(licenseXML)
                    ' Reads the titanCustomerNumber attribute of the root license element. If it
                    ' is missing, the data counts as invalid and no license is stored.
                    Dim custNode As Xml.XmlNode = licDoc.SelectSingleNode("/license/@titanCustomerNumber")

                    If custNode Is Nothing Then
                        errorMessage = HttpRequestStatusMessages.InvalidData
                    Else
                        ' The comparison is binary, so it is case-sensitive; "ab12" and "AB12"
                        ' count as different customer numbers. The message only announces the
                        ' update, and the downloaded number is kept in msLicenseXMLCustNo.
                        If 0 <> StrComp(custNode.Value, mrSettings.CustNum, vbBinaryCompare) Then
                            errorMessage = My.Resources.I18nFSetup.TheLicenseInformationWasGeneratedSuccessfullyQuickQuoteWillUpdateYourCustomerNumberToMatchTheLicenseInformation
                        Else
                            errorMessage = My.Resources.I18nFSetup.TheLicenseInformationWasGeneratedSuccessfully
                        End If
                        ' The raw XML and customer number are kept on the form, and a fresh
                        ' license object from LicenseFactory is loaded from the same XML before
                        ' the download page refreshes.
                        msLicenseXML = licenseXML
                        msLicenseXMLCustNo = custNode.Value
                        mrLicense = mrCatalogManager.LicenseFactory()
                        mrLicense.LoadFromXML(msLicenseXML)
                        PageUpdateUI(EWizardPages.pgLicenseFileDownload)
                    End If

                    RemoveHandler mrWebRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
                    mrWebRequest = Nothing

                Case Else
                    ' Adds the status data on a new line in parentheses, so a description "Failed"
                    ' with data "404" shows as "Failed", newline, "(404)".
                    errorMessage = e.Description
                    If Not String.IsNullOrEmpty(e.Data) Then
                        errorMessage = String.Format( _
                            "{0}{1}({2})", _
                            errorMessage, Environment.NewLine, e.Data)
                    End If
                    ' Only a failed file download shows the product URL in the link label, so the
                    ' user can get the license by hand.
                    If e.Status = UIManager.Enumerations.EHttpRequestStatus.FileDownloadFailed Then
                        portal = mrConfig.ProductURL
                    End If

                    RemoveHandler mrWebRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
                    mrWebRequest = Nothing

            End Select

            ' Empty values leave the labels' current text unchanged, so an earlier message stays
            ' visible.
            If Not String.IsNullOrEmpty(errorMessage) Then
                uxPortalStatusLabel.Text = errorMessage
            End If

            If Not String.IsNullOrEmpty(portal) Then
                uxPortalLinkLabel.Text = portal
            End If

        End If

        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnWebRequestStatusUpdate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)

    End Sub

    Private Sub uxPortalLinkLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPortalLinkLabel.Click
        On Error GoTo procError

        If Not String.IsNullOrEmpty(uxPortalLinkLabel.Text) Then
            ' Process.Start hands the label text to the shell, which opens a URL in the default
            ' browser.
            Process.Start(uxPortalLinkLabel.Text)
        End If
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.uxPortalLinkLabel_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Either radio button changing refreshes the databases page, so fields for the unselected
    ''' option can be disabled or revalidated.
    ''' </summary>
    Private Sub uxCreateNewQuotesDbRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCreateNewQuotesDbRadioButton.CheckedChanged
        On Error GoTo procError
        PageUpdateUI(EWizardPages.pgDatabases)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.uxCreateNewQuotesDbRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxUseExistingQuotesDbRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxUseExistingQuotesDbRadioButton.CheckedChanged
        On Error GoTo procError

        PageUpdateUI(EWizardPages.pgDatabases)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.uxUseExistingQuotesDbRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Each listed text box selects its text when it gets focus, so typing replaces the old value.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        uxROEAddressTextBox.Enter, _
        uxROEZipTextBox.Enter, _
        uxROEStateTextBox.Enter, _
        uxROECityTextBox.Enter, _
        uxROECompanyNameTextBox.Enter, _
        uxROEPhoneTextBox.Enter, _
        uxSiteIdTextBox.Enter, _
        uxArchiveTextBox.Enter, _
        uxImportTextBox.Enter, _
        uxExportTextBox.Enter, _
        uxExistingQuotesDbTextBox.Enter, _
        uxNewQuotesDbTextBox.Enter, _
        uxCustNumTextBox.Enter, _
        uxLicenseFileTextBox.Enter, _
        uxUserNameTextBox.Enter, _
        uxROEEmailAddressTextBox.Enter
        On Error GoTo procError

        ControlFunctions.SelectTextOnEnter(CType(sender, TextBoxBase), False)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnDatabasesTextBoxTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
       uxExistingQuotesDbTextBox.TextChanged, _
       uxNewQuotesDbTextBox.TextChanged
        On Error GoTo procError

        ' Skipped while the form is not visible. Note that the page refreshed here is the
        ' license-file-location page, not the databases page.
        If Me.Visible Then PageUpdateUI(EWizardPages.pgLicenseFileLocation)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnDatabasesTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnDatabasesTextBoxValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _
        uxExistingQuotesDbTextBox.Validating, _
        uxNewQuotesDbTextBox.Validating
        On Error GoTo procError

        ' Validating refreshes the page but never sets e.Cancel, so focus is always allowed to
        ' leave the box.
        PageUpdateUI(EWizardPages.pgDatabases)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnDatabasesTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnDirectoryTextBoxTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        uxArchiveTextBox.TextChanged, _
        uxImportTextBox.TextChanged, _
        uxExportTextBox.TextChanged
        On Error GoTo procError

        ' Like the database boxes, directory text changes refresh the license-file-location page,
        ' and Validating refreshes the directories page.
        If Me.Visible Then PageUpdateUI(EWizardPages.pgLicenseFileLocation)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnDirectoryTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnDirectoryTextBoxValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _
        uxArchiveTextBox.Validating, _
        uxImportTextBox.Validating, _
        uxExportTextBox.Validating
        On Error GoTo procError

        PageUpdateUI(EWizardPages.pgDirectories)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnDirectoryTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnFileLocationTextBoxTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
       uxCustNumTextBox.TextChanged, _
       uxLicenseFileTextBox.TextChanged
        On Error GoTo procError

        If Me.Visible Then PageUpdateUI(EWizardPages.pgLicenseFileLocation)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnFileLocationTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnFileLocationTextBoxValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _
        uxCustNumTextBox.Validating, _
        uxLicenseFileTextBox.Validating
        On Error GoTo procError

        PageUpdateUI(EWizardPages.pgLicenseFileLocation)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnFileLocationTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnOrderTransferTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        uxROEAddressTextBox.TextChanged, _
        uxROEZipTextBox.TextChanged, _
        uxROEStateTextBox.TextChanged, _
        uxROECityTextBox.TextChanged, _
        uxROECompanyNameTextBox.TextChanged, _
        uxROEPhoneTextBox.TextChanged
        On Error GoTo procError

        If Me.Visible Then PageUpdateUI(EWizardPages.pgOrderTransferInfo)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnOrderTransferTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnOrderTransferTextBoxValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _
        uxROEAddressTextBox.Validating, _
        uxROEZipTextBox.Validating, _
        uxROEStateTextBox.Validating, _
        uxROECityTextBox.Validating, _
        uxROECompanyNameTextBox.Validating, _
        uxROEPhoneTextBox.Validating
        On Error GoTo procError

        PageUpdateUI(EWizardPages.pgOrderTransferInfo)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.OnOrderTransferTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Upper-cases letters as they are typed. Every code below 32 passes unchanged, A to Z pass as
    ''' is, and a to z lose bit 5 through the mask, so 'b' (98) becomes 'B' (66). Any other
    ''' character, such as '5' (53), becomes Chr(0) and is marked handled, so it is dropped.
    ''' </summary>
    Private Sub txtROEState_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxROEStateTextBox.KeyPress
        On Error GoTo procError

        Dim Key As Integer
        Key = Asc(e.KeyChar)

        Select Case Key
            Case Is < 32
            Case 65 To 90
            Case 97 To 122
                Key = Key And &HFFDF
            Case Else
                Key = 0
        End Select

        e.KeyChar = Chr(Key)

        If Key = 0 Then
            e.Handled = True
        End If

        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.txtROEState_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the other TextChanged handlers this one has no visibility check, so it also runs when
    ''' Load fills in the Site ID.
    ''' </summary>
    Private Sub txtSiteID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxSiteIdTextBox.TextChanged
        On Error GoTo procError

        PageUpdateUI(EWizardPages.pgSiteID)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.txtSiteID_Change(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Allows only letters, which are upper-cased by the same mask as the state box, and digits.
    ''' Only the listed control codes pass; any other character, including other control codes,
    ''' becomes Chr(0) and is marked handled.
    ''' </summary>
    Private Sub txtSiteID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxSiteIdTextBox.KeyPress
        On Error GoTo procError

        Dim key As Integer = Asc(e.KeyChar)

        Select Case key
            Case 65 To 90 'A to Z
            Case 97 To 122 ' a to z
                key = (key And &HFFDF)
            Case 48 To 57
            Case 8, 3, 22, 24, 26
            Case Else
                key = 0
        End Select

        e.KeyChar = Chr(key)

        If key = 0 Then e.Handled = True

        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.txtSiteID_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub txtSiteID_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxSiteIdTextBox.Validating
        On Error GoTo procError

        PageUpdateUI(EWizardPages.pgSiteID)
        Exit Sub
procError:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FSetup.txtSiteID_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
#End Region 'Private Event Handlers

End Class
