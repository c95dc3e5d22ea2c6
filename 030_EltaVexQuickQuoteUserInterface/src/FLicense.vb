' Runs a modal license dialog that gets a product license either from a local file or by
' downloading it from a web portal, checks it together with a customer number, and hands the
' results back to the caller. The caller sets the starting file and customer number through
' InitializeObject before showing the form; Load then creates the working ILicense from the
' catalog manager, fills the text boxes and runs both checks. CheckLicenseFile and
' CheckCustomerNumber are the shared checks: they read whichever source the selected option names,
' set a warning icon and tooltip, and can show a message box. A portal download runs through
' HttpRequest, whose status events are sent back to the UI thread, then decrypted and parsed for
' the customer number. OK closes the form only when both checks pass, while Cancel clears every
' result property.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Configuration
Imports EltaVex.QuickQuote.UIManager

Friend Class FLicense
#Region "Private Member Variables"
    ''' <summary>
    ''' Format string for the invalid-license message; its {0} placeholder is filled with the
    ''' configured product name wherever it is used.
    ''' </summary>
    Private ReadOnly mc_MsgInvalidLicense As String
    ''' <summary>
    ''' Warning icon taken from the ilsOptions image list in Load; the check methods put it on the
    ''' info picture boxes when a check fails.
    ''' </summary>
    Private mrIconExclamation As System.Drawing.Image
    Private mrIconInformation As System.Drawing.Image
    ''' <summary>
    ''' Working license object, created in Load and reloaded by CheckLicenseFile from the file or
    ''' portal XML on every check; Cancel sets it to Nothing.
    ''' </summary>
    Private mrLicense As ILicense
    Private msCustomerNumber As String
    Private msLicenseFile As String
    ''' <summary>
    ''' Decrypted license XML from the last successful portal download; CheckLicenseFile loads it
    ''' when the portal option is selected.
    ''' </summary>
    Private msLicenseXML As String
    ''' <summary>
    ''' Customer number read from the titanCustomerNumber attribute of the downloaded license; in
    ''' portal mode it replaces the text box value for both checking and the OK result.
    ''' </summary>
    Private msLicenseXMLCustNo As String
    ''' <summary>
    ''' Portal request in progress, or Nothing when idle; the status handler clears it once a
    ''' request finishes, which is also the signal to re-enable the controls.
    ''' </summary>
    Private m_webRequest As HttpRequest
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Read after InitializeComponent so the form is fully built before the constructor
        ' finishes.
        mc_MsgInvalidLicense = My.Resources.I18nFLicense.TheFileYouSelectedDoesNotAppearToContainAValid_0_License
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Result properties are meant to be read after the dialog closes: OK fills CustomerNumber and
    ''' LicenseFile from the chosen source, while Cancel blanks them all.
    ''' </summary>
    Public ReadOnly Property CustomerNumber() As String
        Get
            CustomerNumber = msCustomerNumber
        End Get
    End Property

    Public ReadOnly Property License() As ILicense
        Get
            Return mrLicense
        End Get
    End Property

    Public ReadOnly Property LicenseFile() As String
        Get
            LicenseFile = msLicenseFile
        End Get
    End Property

    Public ReadOnly Property LicenseXML() As String
        Get
            LicenseXML = msLicenseXML
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Must be called before the form is shown, because Load reads these two values to load the
    ''' initial license and fill the text boxes.
    ''' </summary>
    Public Sub InitializeObject(ByVal isLicenseFile As String, ByVal isCustomerNumber As String)
        On Error GoTo ERROR_HANDLER

        msCustomerNumber = isCustomerNumber
        msLicenseFile = isLicenseFile

        Exit Sub

ERROR_HANDLER:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise
        ' ErrorIn receives the routine name and its arguments.
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.InitializeObject(isLicenseFile,isCustomerNumber)", New Object() {isLicenseFile, isCustomerNumber}, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Returns OkOnly when the customer number passes and Exclamation when it is empty or rejected
    ''' by the license, putting the reason in the icon's tooltip; with ibShowMsgBox True that
    ''' tooltip text is also shown in a message box.
    ''' </summary>
    Private Function CheckCustomerNumber(Optional ByVal ibShowMsgBox As Boolean = False) As MsgBoxStyle
        On Error GoTo ERROR_HANDLER
        Dim liStyle As MsgBoxStyle
        Dim lsNumber As String
        Dim lrIcon As PictureBox

        ' In portal mode the number comes from the downloaded license, not from the text box, so
        ' typing in txtCustNum has no effect there.
        If optLicenseInfoLocation_Portal.Checked Then
            lsNumber = msLicenseXMLCustNo
        Else
            lsNumber = txtCustNum.Text
        End If

        lrIcon = imgCustomerNumberInfo
        ' For example, an empty text box gives Exclamation with the enter-your-number tooltip, and
        ' a non-empty value that IsCustomerNumberValid rejects gives Exclamation with the
        ' could-not-be-validated tooltip.
        If String.IsNullOrEmpty(lsNumber) Then
            ToolTip1.SetToolTip(imgCustomerNumberInfo, My.Resources.I18nFLicense.NoCustomerNumberHasBeenEnteredPleaseEnterYourELTAVEXCustomerNumber)
            liStyle = MsgBoxStyle.Exclamation
        ElseIf Not mrLicense.IsCustomerNumberValid(lsNumber) Then
            ToolTip1.SetToolTip(imgCustomerNumberInfo, My.Resources.I18nFLicense.TheCustomerNumberYouEnteredCouldNotBeValidated)
            liStyle = MsgBoxStyle.Exclamation
        Else
            liStyle = MsgBoxStyle.OkOnly
        End If

        ' Any style other than Information or Exclamation hides the icon, so a passing check
        ' clears an earlier warning.
        Select Case liStyle
            Case MsgBoxStyle.Information
                lrIcon.Image = mrIconInformation
                lrIcon.Visible = True
            Case MsgBoxStyle.Exclamation
                lrIcon.Image = mrIconExclamation
                lrIcon.Visible = True
            Case Else
                lrIcon.Visible = False
        End Select

        ' A True Boolean converts to -1 in this comparison, so the box appears only when asked for
        ' and a problem was found; the message reuses the tooltip text just set.
        If 0 <> ibShowMsgBox And MsgBoxStyle.OkOnly <> liStyle Then
            MsgBox(ToolTip1.GetToolTip(imgCustomerNumberInfo), liStyle)
        End If
        lrIcon = Nothing
        ' mrLicense must already exist, because this is called from Load, text events and
        ' validation.
        CheckCustomerNumber = liStyle
        Exit Function

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.CheckCustomerNumber(ibShowMsgBox)", ibShowMsgBox, 43, Nothing, Nothing, Nothing, Nothing)
        Exit Function

    End Function

    ''' <summary>
    ''' Reloads mrLicense from the selected source and returns OkOnly if it loaded and
    ''' IsLicenseValid agrees, otherwise Exclamation with the reason in the tooltip of
    ''' imgLicenseFileInfo.
    ''' </summary>
    Private Function CheckLicenseFile(Optional ByVal ibShowMsgBox As Boolean = False) As MsgBoxStyle
        On Error GoTo ERROR_HANDLER
        Dim liStyle As MsgBoxStyle
        Dim lsFile As String
        Dim lrIcon As PictureBox

        liStyle = MsgBoxStyle.OkOnly
        lrIcon = imgLicenseFileInfo
        If optLicenseInfoLocation_Portal.Checked Then
            ' If no portal download has succeeded yet, msLicenseXML is still empty and this load
            ' is expected to fail, which shows the could-not-be-loaded warning.
            If Not mrLicense.LoadFromXML(msLicenseXML) Then
                ToolTip1.SetToolTip(imgLicenseFileInfo, My.Resources.I18nFLicense.TheLicenseDataCouldNotBeLoadedPleaseInformPartnersTechSupportAndTryAgainLater)
                liStyle = MsgBoxStyle.Exclamation
            End If
        Else
            ' The path is trimmed before the empty and existence checks, so a path made only of
            ' spaces counts as not given.
            lsFile = Trim(txtLicenseFile.Text)
            If String.IsNullOrEmpty(lsFile) Then
                ToolTip1.SetToolTip(imgLicenseFileInfo, My.Resources.I18nFLicense.NoLicenseFileHasBeenSpecifiedPleaseSelectOrEnterTheNameOfALicenseFileOnYourComputer)
                liStyle = MsgBoxStyle.Exclamation
            ElseIf Not System.IO.File.Exists(lsFile) Then
                ToolTip1.SetToolTip(imgLicenseFileInfo, My.Resources.I18nFLicense.TheLicenseFileYouSelectedDoesNotExistOrIsUnreachablePleaseSelectOrEnterTheNameOfAnExistingLicenseFileOnYourComputer)
                liStyle = MsgBoxStyle.Exclamation
            End If

            ' The file is loaded only after both path checks pass, so a missing file never reaches
            ' mrLicense.Load.
            If MsgBoxStyle.OkOnly = liStyle Then
                mrLicense.Load(lsFile)
            End If
        End If

        ' Validity is checked for both sources, but only if the earlier load steps passed, so the
        ' first failure's message is the one kept.
        If MsgBoxStyle.OkOnly = liStyle Then
            If Not mrLicense.IsLicenseValid() Then
                ToolTip1.SetToolTip(imgLicenseFileInfo, String.Format(mc_MsgInvalidLicense, QQContainer.Configuration.ProductName))
                liStyle = MsgBoxStyle.Exclamation
            End If
        End If

        ' The icon is only ever shown as a warning or hidden, and the previous tooltip text stays
        ' on the hidden icon.
        Select Case liStyle
            Case MsgBoxStyle.Exclamation
                lrIcon.Image = mrIconExclamation
                lrIcon.Visible = True
            Case Else
                lrIcon.Visible = False
        End Select

        ' Same rule as in CheckCustomerNumber: a message box only on request and only for a
        ' failure.
        If 0 <> ibShowMsgBox And MsgBoxStyle.OkOnly <> liStyle Then
            MsgBox(ToolTip1.GetToolTip(imgLicenseFileInfo), liStyle)
        End If
        lrIcon = Nothing
        CheckLicenseFile = liStyle
        Exit Function

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.CheckLicenseFile(ibShowMsgBox)", ibShowMsgBox, 43, Nothing, Nothing, Nothing, Nothing)
        Exit Function

    End Function

    ''' <summary>
    ''' Called at the end of Load to lay the option areas over each other; switching between them is
    ''' then just a visibility change done in the CheckedChanged handler.
    ''' </summary>
    Private Sub InitializeForm()
        On Error GoTo ERROR_HANDLER

        '  place all drop in box option panels at the same location

        With panLicenseInfoParams_Portal
            ' The file panel is moved to the portal panel's position, so the two parameter panels
            ' share one spot; zero width and height are ignored because only the location is
            ' specified.
            .SetBounds(.Left, .Top, 0, 0, BoundsSpecified.Location)
            panLicenseInfoParams_File.SetBounds(.Left, .Top, 0, 0, BoundsSpecified.Location)
        End With
        panLicenseInfoParams_Portal.BorderStyle = BorderStyle.None
        panLicenseInfoParams_File.BorderStyle = BorderStyle.None
        lblPortalStatus.BorderStyle = BorderStyle.None

        '  position the option borders around the option buttons
        With picOptionBorderSunken_Portal
            .Visible = False
            ' Each border is placed 6 pixels left of and 4 pixels above its option button so it
            ' frames the button; all four start hidden until an option is checked.
            .SetBounds(optLicenseInfoLocation_Portal.Left - 6, optLicenseInfoLocation_Portal.Top - 4, 0, 0, BoundsSpecified.Location)
        End With
        With cmdOptionBorderRaised_Portal
            .Visible = False
            .SetBounds(optLicenseInfoLocation_Portal.Left - 6, optLicenseInfoLocation_Portal.Top - 4, 0, 0, BoundsSpecified.Location)
        End With

        With picOptionBorderSunken_File
            .Visible = False
            .SetBounds(optLicenseInfoLocation_File.Left - 6, optLicenseInfoLocation_File.Top - 4, 0, 0, BoundsSpecified.Location)
        End With
        With cmdOptionBorderRaised_File
            .Visible = False
            .SetBounds(optLicenseInfoLocation_File.Left - 6, optLicenseInfoLocation_File.Top - 4, 0, 0, BoundsSpecified.Location)
        End With

        '  bring forward all selection option controls
        cmdOptionBorderRaised_Portal.BringToFront()
        ' Each BringToFront puts its control above all earlier ones, so the option buttons end up
        ' above their borders and the two parameter panels end up on top of everything.
        cmdOptionBorderRaised_File.BringToFront()
        panLicenseInfoContainer.BringToFront()
        picOptionBorderSunken_Portal.BringToFront()
        picOptionBorderSunken_File.BringToFront()
        picEdge.BringToFront()
        optLicenseInfoLocation_Portal.BringToFront()
        optLicenseInfoLocation_File.BringToFront()
        panLicenseInfoParams_Portal.BringToFront()
        panLicenseInfoParams_File.BringToFront()
        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.InitializeForm", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Selects the whole text of the focused text box when it is entered, unless bit 32768 of the
    ''' state returned by GetButtonKeyState is set.
    ''' </summary>
    Private Sub SelectText()
        On Error GoTo ERROR_HANDLER
        Dim liState As Integer

        ' Select Case True takes the first true case, so the two empty cases skip the work when
        ' nothing has focus or the focused control is not a TextBox.
        Select Case True
            Case Me.ActiveControl Is Nothing
            Case Not TypeOf Me.ActiveControl Is TextBox
            Case Else
                liState = ControlFunctions.GetButtonKeyState()
                If 0 = (liState And 32768) Then
                    With CType(Me.ActiveControl, TextBox)
                        .SelectionStart = 0
                        .SelectionLength = Len(.Text)
                    End With
                End If
        End Select
        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.SelectText", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
        Exit Sub

    End Sub
#End Region

#Region "Event Functions"
    ''' <summary>
    ''' Used to send OnWebRequestStatusUpdate back to the UI thread when HttpRequest raises its
    ''' event from another thread.
    ''' </summary>
    Private Delegate Sub WebRequestStatusUpdate(ByVal sender As Object, ByVal e As HttpRequest.HttpRequestStatusUpdateEventArgs)

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ERROR_HANDLER

        ' Every result is cleared so a caller reading the properties after Cancel gets Nothing or
        ' empty strings rather than partial input.
        mrLicense = Nothing
        msLicenseXML = String.Empty
        msLicenseXMLCustNo = String.Empty
        msLicenseFile = String.Empty
        msCustomerNumber = String.Empty
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.cmdCancel_Click", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdFindLicenseFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindLicenseFile.Click
        On Error GoTo ERROR_HANDLER
        ' A separate license object is used to test the chosen file, so mrLicense is only reloaded
        ' later by CheckLicenseFile.
        Dim lr_License As ILicense
        Using lr_FileDlg As New System.Windows.Forms.OpenFileDialog
            lr_FileDlg.Title = My.Resources.I18nFLicense.OpenLicenseFile
            lr_FileDlg.Filter = My.Resources.I18nFLicense.LicenseFileFilter
            lr_FileDlg.ShowReadOnly = False
            lr_FileDlg.Multiselect = False
            lr_FileDlg.CheckFileExists = True
            ' An existing path pre-selects that file; otherwise the dialog opens in the
            ' application data folder.
            If Not String.IsNullOrEmpty(txtLicenseFile.Text) Then
                lr_FileDlg.FileName = txtLicenseFile.Text
            Else
                lr_FileDlg.InitialDirectory = QQContainer.Configuration.ApplicationDataFolder
            End If

            lr_FileDlg.ShowDialog(Me)
            lr_License = QQContainer.CatalogManager.LicenseFactory()
            lr_License.Load(lr_FileDlg.FileName)

            ' An invalid file is reported and the text box keeps its old value; a valid one
            ' replaces the path, with the caret placed at its end.
            If (Not lr_License.IsLicenseValid()) Then
                MsgBox(String.Format(mc_MsgInvalidLicense, QQContainer.Configuration.ProductName), MsgBoxStyle.Exclamation)
            Else
                txtLicenseFile.Text = lr_FileDlg.FileName
                txtLicenseFile.SelectionStart = Len(lr_FileDlg.FileName)
            End If
        End Using

        ' Both checks run again without message boxes so the icons and tooltips match the new
        ' path.
        CheckLicenseFile(False)
        CheckCustomerNumber(False)

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.cmdFindLicenseFile_Click", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdGetLicenseFromPortal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetLicenseFromPortal.Click
        On Error GoTo ERROR_HANDLER

        ' An empty Tag means no request is running, so the click starts one; the Requesting status
        ' stores the old caption in Tag, so a second click during the download cancels it through
        ' EndGetFile instead.
        If cmdGetLicenseFromPortal.Tag Is Nothing OrElse String.IsNullOrEmpty(cmdGetLicenseFromPortal.Tag) Then
            m_webRequest = New HttpRequest
            ' The handler is attached before BeginGetFile so no status update can be missed; the
            ' status handler detaches it when the request ends.
            AddHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
            m_webRequest.BeginGetFile("https://ws.licensing.example/consales/QQLicenseOKTA", txtUserName.Text, txtPassword.Text)
        Else
            If m_webRequest IsNot Nothing Then m_webRequest.EndGetFile()
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.cmdGetLicenseFromPortal_Click", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ERROR_HANDLER

        '  validate OK click
        ValidateChildren()

        ' ValidateChildren has already run the Validating handlers; Select Case True then checks
        ' in order, so CheckCustomerNumber runs only if the license passed, and at most one
        ' message box appears before focus moves to the field that failed.
        Select Case True
            Case CheckLicenseFile(True) <> MsgBoxStyle.OkOnly
                If optLicenseInfoLocation_Portal.Checked Then
                    txtUserName.Focus()
                ElseIf optLicenseInfoLocation_File.Checked Then
                    txtLicenseFile.Focus()
                End If

            Case CheckCustomerNumber(True) <> MsgBoxStyle.OkOnly
                txtCustNum.Focus()

            Case Else
                ' In portal mode the customer number always comes from the license and no file
                ' path is returned; in file mode both come from the text boxes.
                If optLicenseInfoLocation_Portal.Checked Then
                    msCustomerNumber = msLicenseXMLCustNo
                    msLicenseFile = String.Empty
                Else
                    msCustomerNumber = txtCustNum.Text
                    msLicenseFile = txtLicenseFile.Text
                End If
                Me.DialogResult = DialogResult.OK
                Me.Close()
        End Select

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.cmdOK_Click", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ERROR_HANDLER

        ' The license object must exist before the checks below, which call methods on it; with no
        ' file given, Load receives an empty path.
        mrLicense = QQContainer.CatalogManager.LicenseFactory()
        mrLicense.Load(msLicenseFile)

        txtLicenseFile.Text = msLicenseFile
        txtCustNum.Text = msCustomerNumber

        With ilsOptions
            ' Icons are read before the checks run, because the checks assign them to the info
            ' picture boxes.
            mrIconExclamation = .Images.Item("icoExclamation")
            mrIconInformation = .Images.Item("icoInformation")
        End With

        CheckLicenseFile()
        ' Runs after CheckLicenseFile so the number is checked against the license just loaded.
        CheckCustomerNumber()
        InitializeForm()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.Form_Load", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnWebRequestStatusUpdate(ByVal sender As Object, ByVal e As HttpRequest.HttpRequestStatusUpdateEventArgs)
        On Error GoTo ERROR_HANDLER
        ' Status updates can arrive on a background thread; Invoke runs this same method again on
        ' the UI thread with the same arguments, and the else branch does the real work.
        If cmdGetLicenseFromPortal.InvokeRequired Then
            cmdGetLicenseFromPortal.Invoke(New WebRequestStatusUpdate(AddressOf OnWebRequestStatusUpdate), New Object() {sender, e})
        Else
            Dim lsLicense As String
            Dim loLicenseNode As XmlNode
            Dim loLicenseXML As XmlDocument
            Dim lsStatus As String = String.Empty

            '  update the UI
            Select Case e.Status
                ' Requested means the download is complete and e.Data holds the encrypted license
                ' text.
                Case UIManager.Enumerations.EHttpRequestStatus.Requested
                    ' Decrypt retrieved license info
                    lsLicense = Encryption.EnDeCrypt(e.Data, "ENCRYPTION_KEY_PLACEHOLDER")

                    ' Load license XML and extract customer number
                    loLicenseXML = New XmlDocument
                    ' With no resolver the document cannot fetch external resources while being
                    ' parsed.
                    loLicenseXML.XmlResolver = Nothing
                    loLicenseXML.LoadXml(lsLicense)
                    ' The customer number is the titanCustomerNumber attribute of the root license
                    ' element; if it is missing the data is reported as invalid and the stored XML
                    ' is left unchanged.
                    loLicenseNode = loLicenseXML.SelectSingleNode("/license/@titanCustomerNumber")

                    '  check for valid data
                    If loLicenseNode Is Nothing Then
                        lsStatus = HttpRequestStatusMessages.InvalidData
                    Else
                        ' A number that differs from the one passed in gets the will-update
                        ' message; cmdOK_Click later returns msLicenseXMLCustNo as CustomerNumber.
                        If Not 0 = StrComp(loLicenseNode.Value, msCustomerNumber) Then
                            lsStatus = My.Resources.I18nFLicense.TheLicenseInformationWasGeneratedSuccessfullyQuickQuoteWillUpdateYourCustomerNumberToMatchTheLicenseInformation
                        Else
                            lsStatus = My.Resources.I18nFLicense.TheLicenseInformationWasGeneratedSuccessfully
                        End If
                        msLicenseXML = lsLicense
                        msLicenseXMLCustNo = loLicenseNode.Value
                        ' The XML and its customer number are stored first, because both checks
                        ' read them in portal mode.
                        CheckLicenseFile()
                        CheckCustomerNumber()
                    End If
                    ' Detaching and clearing the request marks it finished, so the block further
                    ' down restores the controls.
                    RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
                    m_webRequest = Nothing

                ' Requesting saves the button caption in Tag and shows a cancel caption; the
                ' non-empty Tag is what makes the next click cancel. OK, Cancel and the file
                ' option stay disabled until the request ends.
                Case UIManager.Enumerations.EHttpRequestStatus.Requesting
                    lsStatus = e.Description

                    '  disable the Portal textboxes
                    Me.Cursor = Cursors.AppStarting
                    With cmdGetLicenseFromPortal
                        .Tag = .Text
                        .Text = My.Resources.I18nFLicense.CancelRequest
                    End With
                    txtUserName.Enabled = False
                    txtPassword.Enabled = False
                    fraPortalStatus.Visible = True
                    cmdCancel.Enabled = False
                    cmdOK.Enabled = False
                    optLicenseInfoLocation_File.Enabled = False

                ' Working only updates the status text and leaves the controls locked.
                Case UIManager.Enumerations.EHttpRequestStatus.Working
                    lsStatus = e.Description

                ' Every other status ends the request; if extra data came with it, it is added in
                ' parentheses on a new line, so a description "Request failed" with data "timeout"
                ' becomes two lines, the second "(timeout)".
                Case Else
                    lsStatus = e.Description
                    If Not String.IsNullOrEmpty(e.Data) Then
                        lsStatus = String.Format("{0}{1}({2})", lsStatus, Environment.NewLine, e.Data)
                    End If
                    RemoveHandler m_webRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
                    m_webRequest = Nothing
            End Select

            ' update the Portal status
            If Not String.IsNullOrEmpty(lsStatus) Then lblPortalStatus.Text = lsStatus


            ' Runs only after the request has ended: the caption comes back from Tag and Tag is
            ' emptied, so the next click starts a new request.
            If m_webRequest Is Nothing Then
                Me.Cursor = Cursors.Default
                With cmdGetLicenseFromPortal
                    .Text = .Tag
                    .Tag = String.Empty
                End With
                txtUserName.Enabled = True
                txtPassword.Enabled = True
                cmdCancel.Enabled = True
                cmdOK.Enabled = True
                optLicenseInfoLocation_File.Enabled = True
            End If
            ' Processes pending window messages so the new status text and captions are drawn
            ' while the request continues.
            Application.DoEvents()
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.OnWebRequestStatusUpdate", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Both option buttons share this handler; checking one also fires it for the one being
    ''' unchecked, and that call does nothing because only a Checked sender is handled.
    ''' </summary>
    Private Sub optLicenseInfoLocation_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLicenseInfoLocation_Portal.CheckedChanged, optLicenseInfoLocation_File.CheckedChanged
        On Error GoTo ERROR_HANDLER
        Dim lrControl As RadioButton

        If TypeOf eventSender Is RadioButton Then
            lrControl = eventSender
            If lrControl.Checked Then
                If lrControl Is optLicenseInfoLocation_Portal Then
                    cmdOptionBorderRaised_Portal.Visible = False
                    '  show the Portal option border as "SUNKEN"
                    picOptionBorderSunken_Portal.Visible = True
                    '  bold the Portal option button
                    With optLicenseInfoLocation_Portal
                        ' Fonts are immutable, so a new Font is built from the current one with
                        ' the wanted style.
                        .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Bold)
                    End With
                    '  enable and show the Portal License Information Tab's container panel
                    panLicenseInfoParams_Portal.Enabled = True
                    panLicenseInfoParams_Portal.Visible = True

                    '  show the File option border as "Raised"
                    cmdOptionBorderRaised_File.Visible = True
                    '  hide the File option border as "Sunken"
                    picOptionBorderSunken_File.Visible = False
                    '  change the File option button to a "Regular" weight font
                    With optLicenseInfoLocation_File
                        .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Regular)
                    End With
                    '  and disable it's container panel from edit and hide it from view -- this also disables its edit controls
                    panLicenseInfoParams_File.Enabled = False
                    panLicenseInfoParams_File.Visible = False

                    ' The user name text is selected and focused so the user can type over it
                    ' straight away.
                    txtUserName.SelectionStart = 0
                    txtUserName.SelectionLength = Len(txtUserName.Text)
                    txtUserName.Focus()
                    ' Portal mode always shows the status frame with instructions; file mode hides
                    ' it.
                    lblPortalStatus.Text = My.Resources.I18nFLicense.EnterYourPortalUserNameAndPasswordAndClickGetLicenseToRetrieveYourLicenseFromThePortal
                    fraPortalStatus.Visible = True

                Else
                    '  show the Portal option border as "Raised"
                    cmdOptionBorderRaised_Portal.Visible = True
                    '  hide the Portal option border as "Sunken"
                    picOptionBorderSunken_Portal.Visible = False
                    '  change the Portal option button to a "Regular" weight font
                    With optLicenseInfoLocation_Portal
                        .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Regular)
                    End With
                    '  and disable it's container panel from edit and hide it from view -- this also disables its edit controls
                    panLicenseInfoParams_Portal.Enabled = False
                    panLicenseInfoParams_Portal.Visible = False

                    '  hide the File option border as "Raised"
                    cmdOptionBorderRaised_File.Visible = False
                    '  show the File option border as "SUNKEN"
                    picOptionBorderSunken_File.Visible = True
                    '  bold the File option button
                    With optLicenseInfoLocation_File
                        .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Bold)
                    End With
                    '  enable and show the File Information Tab's container panel
                    panLicenseInfoParams_File.Enabled = True
                    panLicenseInfoParams_File.Visible = True

                    ' The current path is selected and focused so a new path can be typed over it.
                    txtLicenseFile.SelectionStart = 0
                    txtLicenseFile.SelectionLength = Len(txtLicenseFile.Text)
                    txtLicenseFile.Focus()
                    fraPortalStatus.Visible = False

                End If
            End If
        End If
        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.optLicenseInfoLocation_Click", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Checks again on every change without a message box, so the warning icon follows the text as
    ''' it is typed.
    ''' </summary>
    Private Sub txtCustNum_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles txtCustNum.TextChanged
        On Error GoTo ERROR_HANDLER

        CheckCustomerNumber()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtCustNum_Change", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub txtCustNum_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustNum.Enter
        On Error GoTo ERROR_HANDLER

        SelectText()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtCustNum_GotFocus", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub txtCustNum_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNum.KeyPress
        On Error GoTo ERROR_HANDLER
        Dim liAscii As Integer

        ' Only backspace, Ctrl-X, Ctrl-C, Ctrl-V, digits and ASCII letters pass; for example '-'
        ' (45) becomes 0, the key is set to Chr(0) and marked handled so it is dropped, while 'a'
        ' (97) goes through unchanged.
        liAscii = Asc(eventArgs.KeyChar)
        Select Case liAscii
            Case 8, 24       ' allow backspace and ctrl-X
            Case 3, 22       ' allow ctrl-C and ctrl-V
            Case 48 To 57, 65 To 90, 97 To 122   ' allow keystrokes that represent valid alphanumeric key characters
            Case Else
                liAscii = 0
        End Select

        eventArgs.KeyChar = Chr(liAscii)
        If liAscii = 0 Then eventArgs.Handled = True

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtCustNum_KeyPress(KeyAscii)", liAscii, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Checks silently and never sets Cancel, so focus can always leave the field even with a bad
    ''' number.
    ''' </summary>
    Private Sub txtCustNum_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtCustNum.Validating
        On Error GoTo ERROR_HANDLER

        CheckCustomerNumber()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtCustNum_Validate", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub txtLicenseFile_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicenseFile.Enter
        On Error GoTo ERROR_HANDLER

        SelectText()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtLicenseFile_GotFocus", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Reloads and checks the license when the path field is left, without cancelling the focus
    ''' change.
    ''' </summary>
    Private Sub txtLicenseFile_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtLicenseFile.Validating
        On Error GoTo ERROR_HANDLER

        CheckLicenseFile()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtLicensePath_Validate", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub txtPassword_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.Enter
        On Error GoTo ERROR_HANDLER

        SelectText()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtPassword_GotFocus", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub txtUserName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.Enter
        On Error GoTo ERROR_HANDLER

        SelectText()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("FLicense.txtUserName_GotFocus", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region

End Class
