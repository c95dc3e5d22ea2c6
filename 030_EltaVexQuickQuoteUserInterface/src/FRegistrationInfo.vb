' Shows and runs a product registration dialog. It decides whether to prompt, collects dealer,
' user, title and email, and posts them as XML to a registration web service. Construction loads
' the stored values from QQContainer.Settings and then deletes the same-named values from a key
' under the current user's registry, so the form reads only from settings. Form_Load asks the
' service for a dealer name by customer number before filling the controls. The OK click
' validates, saves settings, builds the XML and starts a post through HttpRequest; its status
' events arrive in OnWebRequestStatusUpdate, which reports progress, releases the request on any
' final status and records the registered flag.
Imports System.Xml
Imports EltaVex.QuickQuote.UIManager

Public Class FRegistrationInfo

#Region "Constants"

  Private Const HKEY_CURRENT_USER As String = "HKEY_CURRENT_USER"
  ''' <summary>
  ''' Subkey opened under CurrentUser by DeleteRegistryValues; the REGVAL names below are the values
  ''' removed from it.
  ''' </summary>
  Private Const REGKEY_ELTAVEX As String = "SOFTWARE\ELTAVEX\QuickQuote2"
  Private Const REGVAL_REGISTRATIONID As String = "RegistrationID"
  Private Const REGVAL_LAST_VERSION_USED As String = "LastVersionUsed"
  Private Const REGVAL_DEALER_NAME As String = "DealerName"
  Private Const REGVAL_USER_NAME As String = "UserName"
  Private Const REGVAL_ADDRESS As String = "Address"
  Private Const REGVAL_City As String = "City"
  Private Const REGVAL_STATE As String = "State"
  Private Const REGVAL_ZIP As String = "Zip"
  Private Const REGVAL_COUNTRY As String = "Country"
  Private Const REGVAL_PHONE As String = "Phone"
  Private Const REGVAL_EMAIL As String = "Email"
  ''' <summary>
  ''' Holds either a whole-day OLE Automation number or a date string; RemindMeLater accepts both
  ''' forms.
  ''' </summary>
  Private Const REGVAL_DATE_LAST_CHECKED As String = "DateLastChecked"

#End Region

#Region "Fields"

  ''' <summary>
  ''' Starts True in the constructor and becomes False only after the service answers with
  ''' status="OK".
  ''' </summary>
  Private m_cancel As Boolean
  ''' <summary>
  ''' Guid.Empty means no id was stored yet; the OK click then creates one, and settings keep it so
  ''' later registrations resend the same id.
  ''' </summary>
  Private m_registrationId As Guid
  Private m_lastVersion As String
  Private m_dealerName As String
  Private m_userName As String
  Private m_title As String
  Private m_email As String
  Private m_dateLastChecked As String
  Private m_marketcommunication As Boolean
  Private m_isRegistered As Boolean
  ''' <summary>
  ''' Last XML payload built by the OK click, before URL encoding.
  ''' </summary>
  Private m_xml As String
  ''' <summary>
  ''' Non-Nothing only while a post is in progress; every final status in OnWebRequestStatusUpdate
  ''' unhooks the handler and sets it back to Nothing.
  ''' </summary>
  Private m_webRequest As HttpRequest
  Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Order matters: settings are read into the fields first, and only then are the registry values
  ''' deleted, so the fields never depend on the registry.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    'default the cancel to true
    m_cancel = True
    'load registration fields
    ReadRegistartionValues()
    'delete registration fields
    DeleteRegistryValues()
  End Sub

#End Region

  ''' <summary>
  ''' Returns True when the last check lies less than 14 whole days from today in either direction,
  ''' which makes ShowUserRegistration skip the prompt. Unparsable or empty input returns False, so
  ''' the prompt is not suppressed. Example: last checked day 45000 and today 45010 gives a
  ''' difference of 10, so True; today 45014 gives 14, so False.
  ''' </summary>
  Private Function RemindMeLater() As Boolean

    Dim iDateLastChecked As Integer
    Dim dDateLastChecked As Date
    If Not Int32.TryParse(m_dateLastChecked, iDateLastChecked) Then
      If Not Date.TryParse(m_dateLastChecked, dDateLastChecked) Then
        Return False
      End If
      ' A date string is reduced to its whole OLE Automation day number, so it compares on the
      ' same scale as the integer form.
      iDateLastChecked = CInt(Microsoft.VisualBasic.Int(dDateLastChecked.ToOADate))
    End If

    ' Math.Abs makes a stored date in the future count the same as one in the past.
    If Math.Abs(CInt(Microsoft.VisualBasic.Int(Now.ToOADate)) - iDateLastChecked) >= 14 Then
      Return False
    End If

    Return True

  End Function

  ''' <summary>
  ''' Returns True only when the user presses Yes in the task dialog; every early exit, the No
  ''' button and the error path leave the default False. With alwaysAsk True, both the reminder
  ''' window and the registered flag are ignored.
  ''' </summary>
  Public Function ShowUserRegistration(Optional ByVal alwaysAsk As Boolean = False) As Boolean

    On Error GoTo ErrPanel

    If Not alwaysAsk AndAlso RemindMeLater() Then
      Return False
    End If

    Dim ApplicationVersion As String = My.Application.Info.Version.ToString()

    ' Settings are read again here instead of m_isRegistered, so a registration completed earlier
    ' in this session also stops the prompt.
    If Not alwaysAsk AndAlso QQContainer.Settings.IsRegistered Then
      Return False
    End If

    Dim question As String = String.Empty
    Dim content As String = String.Empty
    ' An already registered user is offered an update with Yes/No, and the form opens with only
    ' Close enabled; IsChnageRegistrtionValues enables OK once a field is edited. An unregistered
    ' user gets a single Continue button, which also reports Yes.
    If m_isRegistered Then
      question = String.Format(My.Resources.I18nFRegistrationInfo.WouldYouLikeToUpdateYourRegistrationInformationFor_0_, QQContainer.Configuration.ProductName)
      content = My.Resources.I18nFRegistrationInfo.UpdatingYourInformationWillEnsureThatYouWillReceiveNewProductAnnouncements
      uxCloseButton.Enabled = True
      uxOkButton.Enabled = False
    Else
      question = String.Format(My.Resources.I18nFRegistrationInfo.YouWillNeedToRegisterTthisCopyOfQuickQuote_0_, QQContainer.Configuration.ProductName)
      content = My.Resources.I18nFRegistrationInfo.ByRegisteringYouWillReceiveNewProductAnnouncements
    End If
    If Not String.IsNullOrEmpty(question) Then
      Dim result As Integer
      With New CustomControls.TaskDialog.TaskDialog
        .WindowTitle = My.Application.Info.Title
        .Content = content
        .MainInstruction = question
        .MainIcon = CustomControls.TaskDialog.TaskDialogIcon.Information
        .UseCommandLinks = False
        If m_isRegistered Then
          .Buttons = New CustomControls.TaskDialog.TaskDialogButton() {
            New CustomControls.TaskDialog.TaskDialogButton(CustomControls.TaskDialog.TaskDialogResult.Yes, My.Resources.I18nFRegistrationInfo.Yes),
            New CustomControls.TaskDialog.TaskDialogButton(CustomControls.TaskDialog.TaskDialogResult.No, My.Resources.I18nFRegistrationInfo.No)
          }
        Else
          .Buttons = New CustomControls.TaskDialog.TaskDialogButton() {
            New CustomControls.TaskDialog.TaskDialogButton(CustomControls.TaskDialog.TaskDialogResult.Yes, My.Resources.I18nFRegistrationInfo._Continue)
          }
        End If
        result = .Show()
      End With
      If result = CustomControls.TaskDialog.TaskDialogResult.Yes Then
        ShowUserRegistration = True
      Else
        ' Declining still records the running version in settings.
        QQContainer.Settings.LastVersion = ApplicationVersion
      End If
    End If
    Exit Function

ErrPanel:
    ' HuntERR31 error panel: ErrMustStop decides whether to resume the failing statement;
    ' otherwise the error is reported with the argument and the function returns its current
    ' value.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FRegistrationInfo.ShowUserRegistration(alwaysAsk)", alwaysAsk, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Function

  ''' <summary>
  ''' Each value is removed only if present, and DeleteValue is passed False so a missing value
  ''' raises no error. A missing subkey leaves OpenSubKey returning Nothing, which is skipped. Any
  ''' registry failure is logged and not rethrown, so construction continues.
  ''' </summary>
  Private Sub DeleteRegistryValues()
    Try
      Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(REGKEY_ELTAVEX, True)
      If key IsNot Nothing Then
        If key.GetValue(REGVAL_REGISTRATIONID) IsNot Nothing Then
          key.DeleteValue(REGVAL_REGISTRATIONID, False)
        End If
        If key.GetValue(REGVAL_ADDRESS) IsNot Nothing Then
          key.DeleteValue(REGVAL_ADDRESS, False)
        End If
        If key.GetValue(REGVAL_City) IsNot Nothing Then
          key.DeleteValue(REGVAL_City, False)
        End If
        If key.GetValue(REGVAL_ZIP) IsNot Nothing Then
          key.DeleteValue(REGVAL_ZIP, False)
        End If
        If key.GetValue(REGVAL_COUNTRY) IsNot Nothing Then
          key.DeleteValue(REGVAL_COUNTRY, False)
        End If
        If key.GetValue(REGVAL_PHONE) IsNot Nothing Then
          key.DeleteValue(REGVAL_PHONE, False)
        End If
        If key.GetValue(REGVAL_LAST_VERSION_USED) IsNot Nothing Then
          key.DeleteValue(REGVAL_LAST_VERSION_USED, False)
        End If
        If key.GetValue(REGVAL_DEALER_NAME) IsNot Nothing Then
          key.DeleteValue(REGVAL_DEALER_NAME, False)
        End If
        If key.GetValue(REGVAL_USER_NAME) IsNot Nothing Then
          key.DeleteValue(REGVAL_USER_NAME, False)
        End If
        If key.GetValue(REGVAL_EMAIL) IsNot Nothing Then
          key.DeleteValue(REGVAL_EMAIL, False)
        End If
        If key.GetValue(REGVAL_DATE_LAST_CHECKED) IsNot Nothing Then
          key.DeleteValue(REGVAL_DATE_LAST_CHECKED, False)
        End If
        If key.GetValue(REGVAL_STATE) IsNot Nothing Then
          key.DeleteValue(REGVAL_STATE, False)
        End If
      End If
      End Using
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred deleting registry values.", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Copies the fields into QQContainer.Settings; ReadRegistartionValues reads the same nine
  ''' settings back. A failure is logged and swallowed, so the caller goes on to send the data even
  ''' if saving failed.
  ''' </summary>
  Private Sub SaveRegistrationValues()
    Try
      QQContainer.Settings.RegistrationId = m_registrationId.ToString()
      QQContainer.Settings.DealerName = m_dealerName
      QQContainer.Settings.LastVersion = m_lastVersion
      QQContainer.Settings.RegistredUserName = m_userName
      QQContainer.Settings.UserTitle = m_title
      QQContainer.Settings.Email = m_email
      QQContainer.Settings.DateLastChecked = m_dateLastChecked
      QQContainer.Settings.MarketCommunication = m_marketcommunication
      QQContainer.Settings.IsRegistered = m_isRegistered
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred saving registry values.", ex)
    End Try

  End Sub

  ''' <summary>
  ''' Reads back what SaveRegistrationValues stored in the settings.
  ''' </summary>
  Private Sub ReadRegistartionValues()
    Try
      ' A missing or malformed id becomes Guid.Empty, which the OK click treats as "generate a new
      ' id".
      If Not Guid.TryParse(QQContainer.Settings.RegistrationId, m_registrationId) Then m_registrationId = Guid.Empty
      m_dealerName = QQContainer.Settings.DealerName
      m_lastVersion = QQContainer.Settings.LastVersion
      m_userName = QQContainer.Settings.RegistredUserName
      m_title = QQContainer.Settings.UserTitle
      m_email = QQContainer.Settings.Email
      m_dateLastChecked = QQContainer.Settings.DateLastChecked
      m_marketcommunication = QQContainer.Settings.MarketCommunication
      m_isRegistered = QQContainer.Settings.IsRegistered
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred reading registry values.", ex)
    End Try
  End Sub

#Region "Methods"

#Region "Utility"

  ''' <summary>
  ''' Creates an element named name, sets its value only for a non-empty value, and appends it under
  ''' parentNode. Every call in this class passes String.Empty, so the element is appended empty and
  ''' the caller adds attributes to it.
  ''' </summary>
  Private Function AddChildNode(ByVal xmlDoc As XmlDocument, _
                                 ByVal parentNode As XmlNode, _
                                 ByVal name As String, _
                                 ByVal value As String) As XmlElement

    On Error GoTo ErrPanel

    Dim childNode As XmlElement
    childNode = xmlDoc.CreateElement(name)
    If Not String.IsNullOrEmpty(value) Then
      childNode.Value = value
    End If
    parentNode.AppendChild(childNode)
    Return childNode

ErrPanel:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FRegistrationInfo.AddChildNode(xmlDoc,parentNode,name,value)", _
            New Object() {xmlDoc, parentNode, name, value}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Function


  ''' <summary>
  ''' Delegate type used to marshal OnWebRequestStatusUpdate onto the form's thread through Invoke.
  ''' </summary>
  Private Delegate Sub WebRequestStatusUpdate(sender As Object, e As HttpRequest.HttpRequestStatusUpdateEventArgs)

  ''' <summary>
  ''' Receives every status change of m_webRequest. When raised off the UI thread it re-invokes
  ''' itself on the form's thread and blocks until done, because the handler touches controls.
  ''' Initializing and Connecting only show text. Every other status is final: it unhooks the
  ''' handler, clears m_webRequest and sets the label colour. Only Finished with status="OK" in the
  ''' response counts as success.
  ''' </summary>
  Private Sub OnWebRequestStatusUpdate(sender As Object, e As HttpRequest.HttpRequestStatusUpdateEventArgs)

    On Error GoTo ErrPanel

    ' Invoke passes sender and e through unchanged, so the second call takes the Else branch with
    ' the same arguments.
    If Me.InvokeRequired Then
      Me.Invoke(New WebRequestStatusUpdate(AddressOf OnWebRequestStatusUpdate), New Object() {sender, e})
    Else
      ' Stays True for every outcome except a successful Finished response, and decides below
      ' whether the form is unlocked for another try.
      Dim cancel As Boolean = True
      Dim mssg As String = String.Empty
      'check status
      Select Case e.Status
        'done
        Case UIManager.Enumerations.EHttpRequestStatus.Finished
          '-determine if the data returned was successful
          If Microsoft.VisualBasic.InStr(1, e.Data, "status=""OK""", CompareMethod.Text) > 0 Then
            mssg = My.Resources.I18nFRegistrationInfo.YourRegistrationInformationHasBeenSentSuccessfully
            cancel = False
            QQContainer.Settings.IsRegistered = True

            uxStatusLabel.ForeColor = Color.Green
          Else
            m_logger.Error("The XML sent to the web service did not process correctly.")
            m_logger.Error("e.Data:{0}", e.Data)
            mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
            QQContainer.Settings.IsRegistered = False
            uxStatusLabel.ForeColor = Color.Red

          End If
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
        ' Progress states keep m_webRequest alive, so the cleanup block below does not run for
        ' them.
        Case UIManager.Enumerations.EHttpRequestStatus.Initializing
          mssg = My.Resources.I18nFRegistrationInfo.Initializing
        Case UIManager.Enumerations.EHttpRequestStatus.Connecting
          mssg = My.Resources.I18nFRegistrationInfo.Connecting
        Case UIManager.Enumerations.EHttpRequestStatus.DataInvalid
          m_logger.Error("The response from the web service was not recognized.")
          m_logger.Error("e.Data:{0}", e.Data)
          mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
          uxStatusLabel.ForeColor = Color.Red

        Case UIManager.Enumerations.EHttpRequestStatus.DataNotReturned
          m_logger.Error("No data was returned in the response from the web service.")
          m_logger.Error("e.Data:{0}", e.Data)
          mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
          uxStatusLabel.ForeColor = Color.Red

        Case UIManager.Enumerations.EHttpRequestStatus.Exception
          m_logger.Error("Unable to send request to the web service.")
          m_logger.Error("e.Data:{0}", e.Data)
          mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
          uxStatusLabel.ForeColor = Color.Red
        Case UIManager.Enumerations.EHttpRequestStatus.HostNotFound
          m_logger.Error("Unable to locate the web service.")
          m_logger.Error("e.Data:{0}", e.Data)
          mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
          uxStatusLabel.ForeColor = Color.Red
        Case UIManager.Enumerations.EHttpRequestStatus.NameResolutionFailure
          m_logger.Error("Unable to reach the web service.")
          m_logger.Error("e.Data:{0}", e.Data)
          mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
          uxStatusLabel.ForeColor = Color.Red
        Case Else
          m_logger.Error("An unexpected error occurred when sending registration information.")
          m_logger.Error("e.Data:{0}", e.Data)
          mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
          'release web request
          RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
          m_webRequest = Nothing
          uxStatusLabel.ForeColor = Color.Red

      End Select
      'check status
      If Not String.IsNullOrEmpty(mssg) Then
        uxStatusLabel.Text = mssg
        uxStatusLabel.Visible = True
        Dim amountOfHeightNeededForLabel As Single
        Using gr As Graphics = Me.CreateGraphics
          amountOfHeightNeededForLabel = gr.MeasureString(uxStatusLabel.Text, uxStatusLabel.Font, uxStatusLabel.ClientRectangle.Width).Height
        End Using
        If amountOfHeightNeededForLabel > uxStatusLabel.ClientRectangle.Height Then
          uxStatusLabel.Height += amountOfHeightNeededForLabel - uxStatusLabel.ClientRectangle.Height
        End If
        If uxTableLayoutPanel.Height > Me.ClientRectangle.Height Then
          Me.SetClientSizeCore(Me.ClientRectangle.Width, uxTableLayoutPanel.Height)
        End If
      End If

      '-web request has been released
      If m_webRequest Is Nothing Then
        If cancel Then
          Me.Cursor = Cursors.Default
          '-allow controls to be enabled when bad data is sent
          For Each ctrl As Control In uxTableLayoutPanel.Controls
            If TypeOf ctrl IsNot Label AndAlso ctrl.Name <> "uxOkButton" Then
              ctrl.Enabled = True
            End If
          Next
          'set registered to false
          QQContainer.Settings.IsRegistered = False

        Else
          m_cancel = False
        End If
        Me.Cursor = Cursors.Default
      End If
      ' Pumps pending messages so the new label text and cursor appear before returning to the
      ' request's caller.
      Windows.Forms.Application.DoEvents()
    End If
    Exit Sub

ErrPanel:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FRegistrationInfo.OnWebRequestStatusUpdate(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ' EA_NORERAISE keeps the error from propagating out of the event handler; HandleError then
    ' deals with it for the user.
    ErrorFunctions.HandleError(True, Nothing)

  End Sub

  ''' <summary>
  ''' Percent-encodes the reserved characters this form's payload may contain. % is replaced first
  ''' so the escapes added afterwards are not encoded again. Example: "a b&amp;c" becomes
  ''' "a%20b%26c"; if % were handled last, "%20" would turn into "%2520". Characters outside this
  ''' list pass through unchanged.
  ''' </summary>
  Private Function UrlEncode(ByVal text As String) As String
    On Error GoTo ErrPanel

    Dim t As String = text
    t = Replace(t, "%", "%25")
    t = Replace(t, "$", "%24")
    t = Replace(t, "&", "%26")
    t = Replace(t, "+", "%2B")
    t = Replace(t, ",", "%2C")
    t = Replace(t, "/", "%2F")
    t = Replace(t, ":", "%3A")
    t = Replace(t, ";", "%3B")
    t = Replace(t, "=", "%3D")
    t = Replace(t, "?", "%3F")
    t = Replace(t, "@", "%40")
    t = Replace(t, " ", "%20")
    t = Replace(t, "#", "%23")
    Return t
ErrPanel:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FRegistrationInfo.UrlEncode(text)", text, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function


#End Region

#Region "Form"

  ''' <summary>
  ''' All saved fields are restored only when dealer, user and title are all non-empty. Otherwise
  ''' only the dealer name is shown, which GetDelearName may have just filled from the service. Each
  ''' Text assignment fires a TextChanged handler, which recomputes whether OK is enabled.
  ''' </summary>
  Private Sub PopulateForm()
    'check for values specifying a previous succesful registration
    If Not String.IsNullOrEmpty(m_dealerName) AndAlso _
       Not String.IsNullOrEmpty(m_userName) AndAlso _
       Not String.IsNullOrEmpty(m_title) Then
      'load data ui
      uxDealerNameTextBox.Text = m_dealerName
      uxUserNameTextBox.Text = m_userName
      uxEmailAddressTextBox.Text = m_email
      uxConfirmEmailAddressTextBox.Text = m_email
      uxTitleTextBox.Text = m_title
      uxRMCEltavexCheckBox.Checked = m_marketcommunication
    Else
      uxDealerNameTextBox.Text = m_dealerName
    End If
  End Sub

  ''' <summary>
  ''' GetDelearName runs before PopulateForm so a dealer name returned by the service replaces the
  ''' saved one in m_dealerName before the controls are filled.
  ''' </summary>
  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    On Error GoTo ErrPanel

    GetDelearName()

    PopulateForm()
    UIManager.FormFunctions.LoadStandardIcon(Me)


    ' Fits the client height to the table layout, the same sizing rule the status label code
    ' applies later.
    SetClientSizeCore(Me.ClientRectangle.Width, uxTableLayoutPanel.Height)
    Exit Sub

ErrPanel:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FRegistrationInfo.Form_Load(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)

  End Sub

  ''' <summary>
  ''' Closes with DialogResult.OK whether or not registration succeeded; success is recorded
  ''' separately in settings.
  ''' </summary>
  Private Sub uxCloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCloseButton.Click

    On Error GoTo ErrPanel

    'close dialog
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
    Exit Sub

ErrPanel:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FRegistrationInfo.uxCloseButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)


  End Sub

#End Region

#End Region

  ''' <summary>
  ''' Validates the fields, saves them to settings, then builds and posts the XML. The result
  ''' arrives later in OnWebRequestStatusUpdate. Any exception here shows the generic failure text
  ''' and leaves only Close usable.
  ''' </summary>
  Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click

    Try
      ' ValidateChildren raises the Validating events of the controls so their pending input is
      ' committed before the checks read Text.
      Me.ValidateChildren()
      Dim bValidated As Boolean = False
      Dim mssg As String = String.Empty
      Dim ctrl As Control = Nothing
      ' Select Case True runs the first case whose expression is True, so checks happen in this
      ' order and only the first failure is reported. The emptiness check must come before IsEmail
      ' so an empty address gets its own message.
      Select Case True
        Case String.IsNullOrEmpty(uxDealerNameTextBox.Text)
          'set message
          mssg = My.Resources.I18nFRegistrationInfo.TheDealerNameFieldMustContainAValue
          'set focus control
          ctrl = uxDealerNameTextBox
        Case String.IsNullOrEmpty(uxUserNameTextBox.Text)
          'set message
          mssg = My.Resources.I18nFRegistrationInfo.TheUserNameFieldMustContainAValue
          'set focus control
          ctrl = uxUserNameTextBox
        Case String.IsNullOrEmpty(uxEmailAddressTextBox.Text)

          'set message
          mssg = My.Resources.I18nFRegistrationInfo.TheEmailFieldMustContainAValue
          'set focus control
          ctrl = uxEmailAddressTextBox
        Case Not IsEmail(uxEmailAddressTextBox.Text)
          'set message
          mssg = My.Resources.I18nFRegistrationInfo.EmailShouldBeValidEmailAddress
          'set focus control
          ctrl = uxEmailAddressTextBox
        Case 0 <> String.Compare(Trim(uxEmailAddressTextBox.Text), Trim(uxConfirmEmailAddressTextBox.Text), True)
          'set message
          mssg = My.Resources.I18nFRegistrationInfo.EmailAndConfirmEmailShouldMatch
          'set focus control
          ctrl = uxConfirmEmailAddressTextBox
        Case String.IsNullOrEmpty(uxTitleTextBox.Text)
          'set message
          mssg = My.Resources.I18nFRegistrationInfo.TheTitleFieldMustContainAValue
          'set focus control
          ctrl = uxTitleTextBox
        Case Else
          bValidated = True
      End Select

      If Not bValidated Then
        If Not String.IsNullOrEmpty(mssg) Then
          MsgBox(mssg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        End If
        ' Every failing case above assigns ctrl, so it is set whenever bValidated is False.
        If ctrl.CanFocus Then
          ctrl.Focus()
        End If
      Else
        'set cursor to app starting cursor
        Me.Cursor = Cursors.AppStarting
        'disable ui
        For Each ctrl In uxTableLayoutPanel.Controls
          If TypeOf ctrl IsNot Label Then
            ctrl.Enabled = False
          End If
        Next
        'get registartion values
        If m_registrationId = Guid.Empty Then
          m_registrationId = Guid.NewGuid()
        End If
        m_dealerName = Trim(uxDealerNameTextBox.Text)
        m_userName = Trim(uxUserNameTextBox.Text)
        m_title = Trim(uxTitleTextBox.Text)
        m_email = Trim(uxEmailAddressTextBox.Text)
        m_marketcommunication = uxRMCEltavexCheckBox.Checked
        'Get the current application version
        m_lastVersion = My.Application.Info.Version.ToString()
        'store registartion values
        SaveRegistrationValues()
        'build xml
        Dim xmlDoc As XmlDocument = New XmlDocument()
        ' A processing instruction named xml stands in for the XML declaration, so OuterXml starts
        ' with <?xml version='1.0' encoding='UTF-8'?>.
        Dim xmlDeclaration As XmlProcessingInstruction = xmlDoc.CreateProcessingInstruction("xml", " version='1.0' encoding='UTF-8'")
        xmlDoc.AppendChild(xmlDeclaration)
        Dim rootNode As XmlNode = xmlDoc.CreateElement("registrationinfo")
        xmlDoc.AppendChild(rootNode)

        ' The registration element carries the fields as attributes; customer elements are added
        ' after it as its siblings under the root, one per licensed customer number, none when the
        ' license lists none.
        Dim registrationNode As XmlElement = AddChildNode(xmlDoc, rootNode, "registration", String.Empty)
        registrationNode.SetAttribute("id", m_registrationId.ToString())
        registrationNode.SetAttribute("dealername", m_dealerName)
        registrationNode.SetAttribute("username", m_userName)
        registrationNode.SetAttribute("title", m_title)
        registrationNode.SetAttribute("marketcommunication", m_marketcommunication.ToString())
        registrationNode.SetAttribute("email", m_email)
        'get customer numbers from the license file
        Dim aCustomerNumbers() As String = QQContainer.CatalogManager.License.GetCustomerNumbers()
        Dim i As Integer
        For i = 0 To aCustomerNumbers.Length - 1
          Dim customerNode As XmlElement = AddChildNode(xmlDoc, rootNode, "customer", String.Empty)
          customerNode.SetAttribute("number", aCustomerNumbers(i))
        Next
        ' The payload is posted as a form field named xml whose value is encoded by UrlEncode.
        m_xml = xmlDoc.OuterXml
        'make status label visible
        uxStatusLabel.Visible = True
        Cursor.Current = Cursors.WaitCursor

        'Disable input fields and ok button
        uxEmailAddressTextBox.Enabled = False
        uxDealerNameTextBox.Enabled = False
        uxTitleTextBox.Enabled = False
        uxOkButton.Enabled = False
        uxUserNameTextBox.Enabled = False
        'create web request object
        m_webRequest = New HttpRequest()
        AddHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
        'get url
        Dim url As String = String.Empty
        url = "https://ws.registration.example/sales/QQRegistration"
        '-send the request
        m_webRequest.BeginPostData(String.Empty, String.Empty, url, String.Format("xml={0}", UrlEncode(xmlDoc.OuterXml)))
        'Enable the unregistered close button
        uxCloseButton.Enabled = True

      End If
    Catch ex As Exception
      Dim mssg As String = String.Empty
      m_logger.Error(ex.Message)

      mssg = String.Format(My.Resources.I18nFRegistrationInfo.AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation, QQContainer.Configuration.ProductName)
      uxCloseButton.Enabled = True
      uxOkButton.Enabled = False
      StatusUpdate(mssg)
      uxStatusLabel.ForeColor = Color.Red

    End Try

  End Sub


  ''' <summary>
  ''' Queries the service with a GET for the dealer name of a customer number. The loop leaves
  ''' custNum holding the last number of the license, or String.Empty when there are none. A reply
  ''' starting with "Error" or an empty reply enables the dealer field for manual entry. Any other
  ''' reply, with CR and LF removed, becomes m_dealerName, and focus moves to the user name.
  ''' </summary>
  Private Sub GetDelearName()
    Dim aCustomerNumbers() As String
    Dim RESTObject As New RESTRequestHandler()
    aCustomerNumbers = QQContainer.CatalogManager.License.GetCustomerNumbers()
    Dim i As Integer
    Dim custNum As String = String.Empty
    Dim res As String = String.Empty
    Dim result As String = String.Empty
    Dim URL As String = String.Empty
    Try
      For i = 0 To aCustomerNumbers.Length - 1
        custNum = aCustomerNumbers(i)
      Next
      URL = "https://ws.registration.example/sales/QQRegistration"
      res = RESTObject.MakeRequest($"{URL}?custNum={custNum}", HttpRequestMethodType.Get, Nothing).ResponseString

      If res.Trim.StartsWith("Error", StringComparison.OrdinalIgnoreCase) OrElse String.IsNullOrEmpty(res) Then
        m_logger.Error("Dealer Name is not availble for the customer " + custNum)
        m_logger.Error("e.Data:{0}", res)
        uxDealerNameTextBox.Enabled = True
        Exit Sub
      Else
        m_dealerName = res.Replace(vbCr, "").Replace(vbLf, "")
        uxUserNameTextBox.Select()
      End If
    Catch ex As Exception
      ' An exception is logged only when no dealer name is known yet, so a saved name still lets
      ' the form proceed without any message.
      If String.IsNullOrEmpty(m_dealerName) Then
        m_logger.Error("An unexpected error occurred when retriving the Dealer name from the service")
        m_logger.Error("e.Data:{0}", ex.Message)

      End If
    End Try


  End Sub
  ''' <summary>
  ''' Same label and form sizing as in OnWebRequestStatusUpdate; the OK click's error path uses it
  ''' to show its message when no status event will arrive.
  ''' </summary>
  Private Sub StatusUpdate(status As String)
    'check status
    If Not String.IsNullOrEmpty(status) Then
      uxStatusLabel.Text = status
      uxStatusLabel.Visible = True
      Dim gr As Graphics = Me.CreateGraphics
      Dim amountOfHeightNeededForLabel As Single
      Try
        amountOfHeightNeededForLabel = gr.MeasureString(uxStatusLabel.Text, uxStatusLabel.Font, uxStatusLabel.ClientRectangle.Width).Height
      Finally
        If gr IsNot Nothing Then
          DirectCast(gr, IDisposable).Dispose()
        End If
      End Try
      If amountOfHeightNeededForLabel > uxStatusLabel.ClientRectangle.Height Then
        uxStatusLabel.Height += amountOfHeightNeededForLabel - uxStatusLabel.ClientRectangle.Height
      End If
      If uxTableLayoutPanel.Height > Me.ClientRectangle.Height Then
        Me.SetClientSizeCore(Me.ClientRectangle.Width, uxTableLayoutPanel.Height)
      End If
    End If
  End Sub

  'function to validate email
  Public Function IsEmail(ByVal email As String) As Boolean

    ' Static keeps one Regex per form instance across calls. \A and \Z anchor it to the whole
    ' input, and the pattern lists only lowercase letters.
    Static regex As New System.Text.RegularExpressions.Regex("\A(?:[a-z0-9!#$%&'*+/=?^_`{|}~-]+(?:\.[a-z0-9!#$%&'*+/=?^_`{|}~-]+)*@(?:[a-z0-9](?:[a-z0-9-]*[a-z0-9])?\.)+[a-z0-9](?:[a-z0-9-]*[a-z0-9])?)\Z")

    Return regex.IsMatch(Trim(email.ToLower))

  End Function

  ''' <summary>
  ''' Allows only letters, control characters such as Backspace, and whitespace in the user name;
  ''' digits and punctuation are swallowed by setting Handled.
  ''' </summary>
  Private Sub uxUserNameTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxUserNameTextBox.KeyPress
    If Char.IsLetter(e.KeyChar) Or Char.IsControl(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
      e.Handled = False
    Else
      e.Handled = True
    End If
  End Sub

  Private Sub uxDealerNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxDealerNameTextBox.TextChanged

    IsChnageRegistrtionValues()


  End Sub

  Private Sub uxUserNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxUserNameTextBox.TextChanged
    IsChnageRegistrtionValues()
  End Sub

  Private Sub uxEmailAddressTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxEmailAddressTextBox.TextChanged
    IsChnageRegistrtionValues()
  End Sub

  Private Sub uxConfirmEmailAddressTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxConfirmEmailAddressTextBox.TextChanged
    IsChnageRegistrtionValues()
  End Sub

  Private Sub uxTitleTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxTitleTextBox.TextChanged

    IsChnageRegistrtionValues()
  End Sub

  Private Sub uxRMCEltavexCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles uxRMCEltavexCheckBox.CheckedChanged
    IsChnageRegistrtionValues()

  End Sub

  ''' <summary>
  ''' Enables OK only when some field differs from its stored value, so an unchanged form cannot be
  ''' resent. The dealer name is compared against settings rather than m_dealerName, because
  ''' GetDelearName may have overwritten the field. Both email boxes are compared with the same
  ''' stored email. VB string comparison treats Nothing as equal to "", so a blank field matches a
  ''' value that was never saved.
  ''' </summary>
  Private Sub IsChnageRegistrtionValues()
    If (Trim(MyQuickQuoteContainerProperty.QQContainer.Settings.DealerName) <> Trim(uxDealerNameTextBox.Text)) Or
       (m_userName <> Trim(uxUserNameTextBox.Text)) Or
       (m_email <> Trim(uxEmailAddressTextBox.Text)) Or
       (m_email <> Trim(uxConfirmEmailAddressTextBox.Text)) Or
       (m_title <> Trim(uxTitleTextBox.Text)) Or
       (m_marketcommunication <> uxRMCEltavexCheckBox.Checked) Then
      uxOkButton.Enabled = True
    Else
      uxOkButton.Enabled = False
    End If
  End Sub

End Class
