' A dialog that collects settings for a network SQL database: server, database, Windows or SQL
' authentication, user name and password. The caller passes the current on/off flag and a packed
' property string to InitializeObject before showing the form, and Load unpacks that string into
' the controls and sets which ones are enabled. Changes to the check box, radio buttons and text
' boxes rerun ValidateParameters without messages, so the Test Connection button follows whether
' the inputs are complete. OK validates, tests the connection through the order engine, and only
' then repacks the inputs and closes with DialogResult.OK, after which the caller reads
' UseNetworkDB and NetworkPropertyData.
Imports EltaVex.QuickQuote.UIManager
Imports CustomControls

Friend Class FSqlLoginInfo

    ''' <summary>
    ''' Written by InitializeObject, by the check box handler the moment the box changes, and by OK,
    ''' so after Cancel UseNetworkDB reflects the last state of the check box rather than the value
    ''' passed in.
    ''' </summary>
    Private m_useNetworkDB As Boolean
    ''' <summary>
    ''' Packed settings string read by Load and replaced only when OK is pressed with the network
    ''' database on; turning the database off and pressing OK leaves the previous string in place.
    ''' </summary>
    Private m_networkPropertyData As String

    ''' <summary>
    ''' Must be called before the form loads, because Load reads both fields to fill the controls.
    ''' </summary>
    Public Sub InitializeObject(ByVal useNetworkDb As Boolean, ByVal networkPropertyData As String)

        On Error GoTo ErrorHandler

        m_useNetworkDB = useNetworkDb
        m_networkPropertyData = networkPropertyData

        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' error is passed to ErrorIn with this method's name and arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.InitializeObject(useNetworkDb,networkPropertyData)", New Object() {useNetworkDb, networkPropertyData}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public ReadOnly Property UseNetworkDB() As Boolean
        Get
            Return m_useNetworkDB
        End Get
    End Property

    Public ReadOnly Property NetworkPropertyData() As String
        Get
            Return m_networkPropertyData
        End Get
    End Property

#Region "Validation Functions"

    ''' <summary>
    ''' Checks the fields in a fixed order (server, database, then user name and password only under
    ''' SQL authentication) and also sets the Test Connection button to the result, which is why the
    ''' event handlers call it even when they ignore the return value.
    ''' </summary>
    Private Function ValidateParameters(ByVal showErrors As Boolean) As Boolean
        On Error GoTo ErrorHandler

        ' With the network database off there is nothing to validate, and the Test Connection
        ' button is disabled.
        If Not uxUseNetworkDbCheckBox.Checked Then
            uxTestConnectionButton.Enabled = False
            Return True
        End If

        Dim bolSuccess As Boolean = True
        Dim aciErrMessage As String = String.Empty

        ' Each test is guarded by bolSuccess, so only the first missing field is reported; with
        ' both server and password empty, only the server message is shown.
        If bolSuccess AndAlso String.IsNullOrEmpty(uxServerNameTextBox.Text) Then
            bolSuccess = False
            aciErrMessage = My.Resources.I18nFSqlLoginInfo.AServerNameIsRequired
        End If

        If bolSuccess AndAlso String.IsNullOrEmpty(uxDatabaseNameTextBox.Text) Then
            bolSuccess = False
            aciErrMessage = My.Resources.I18nFSqlLoginInfo.ADatabaseNameIsRequired
        End If

        ' Under Windows authentication the user name and password boxes may stay empty.
        If bolSuccess AndAlso uxAuthenticationSqlRadioButton.Checked AndAlso String.IsNullOrEmpty(uxUserNameTextBox.Text) Then
            bolSuccess = False
            aciErrMessage = My.Resources.I18nFSqlLoginInfo.ASQLUserNameIsRequired
        End If

        If bolSuccess AndAlso uxAuthenticationSqlRadioButton.Checked AndAlso String.IsNullOrEmpty(uxPasswordTextBox.Text) Then
            bolSuccess = False
            aciErrMessage = My.Resources.I18nFSqlLoginInfo.ASQLPasswordIsRequired
        End If

        'Show any errors that were found along the way
        If showErrors AndAlso Not String.IsNullOrEmpty(aciErrMessage) Then
            ' Event handlers pass showErrors False so typing never pops up a dialog; only OK and
            ' Test Connection show the message.
            TaskDialog.TaskDialog.Show(aciErrMessage, MsgBoxStyle.Critical)
        End If

        'Update form if necessary
        uxTestConnectionButton.Enabled = bolSuccess

        Return bolSuccess

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.ValidateParameters(showErrors)", showErrors, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns True without contacting the server when the network database is off; otherwise the
    ''' result comes from IsValidSqlQuotesDatabase, and the failure kind it reports picks the
    ''' message.
    ''' </summary>
    Private Function CheckConnection(ByVal showErrors As Boolean, ByVal showSuccess As Boolean) As Boolean
        On Error GoTo ErrorHandler

        If Not uxUseNetworkDbCheckBox.Checked Then Return True

        Dim connectionFailure As ConnectionFailureTypes = ConnectionFailureTypes.None
        Dim failureDescription As String = String.Empty
        Dim bolSuccess As Boolean
        Dim argsString As String = String.Empty
        Dim showType As MsgBoxStyle = MsgBoxStyle.Critical
        ' The Windows radio button supplies the authentication flag; the user name and password
        ' are passed as they stand, which under Windows authentication are the cleared boxes.
        bolSuccess = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.IsValidSqlQuotesDatabase(uxServerNameTextBox.Text, uxDatabaseNameTextBox.Text, uxAuthenticationWindowsRadioButton.Checked, uxUserNameTextBox.Text, uxPasswordTextBox.Text, connectionFailure, failureDescription)
        Select Case connectionFailure
            Case ConnectionFailureTypes.ServerConnection
                argsString = My.Resources.I18nFSqlLoginInfo.AConnectionToTheServerCouldNotBeEstablished
            Case ConnectionFailureTypes.DBConnection
                argsString = My.Resources.I18nFSqlLoginInfo.AConnectionToTheDatabaseCouldNotBeEstablished
            Case ConnectionFailureTypes.LoginInformationBad
                argsString = My.Resources.I18nFSqlLoginInfo.TheLoginInformationIsIncorrect
            Case ConnectionFailureTypes.NotQuotesDatabase
                argsString = My.Resources.I18nFSqlLoginInfo.TheDatabaseDoesNotAppearToBeAValidQuoteDatabase
            Case ConnectionFailureTypes.NotDBOPermissions
                argsString = My.Resources.I18nFSqlLoginInfo.AccessToTheInformationInTheDatabaseHasBeenRestricted
            Case ConnectionFailureTypes.UnknownError
                argsString = My.Resources.I18nFSqlLoginInfo.AnUnknownErrorHasOccurred
            ' With no failure and showSuccess False, argsString stays empty, so nothing is shown.
            Case ConnectionFailureTypes.None
                If showSuccess Then
                    showType = MsgBoxStyle.Information
                    argsString = My.Resources.I18nFSqlLoginInfo.ConnectionSuccessful
                End If
        End Select

        'Show this new error
        If Not String.IsNullOrEmpty(argsString) Then
            If Not String.IsNullOrEmpty(failureDescription) Then
                ' Places the engine's description after a blank line, e.g. "message" CR LF CR LF
                ' "description", since {1} is used twice.
                argsString = String.Format("{0}{1}{1}{2}", argsString, CStr(Chr(13)) & CStr(Chr(10)), failureDescription)
            End If
            ' Failures show only when showErrors is True, but with showSuccess True any message,
            ' including a failure, is shown.
            If (showErrors AndAlso Not connectionFailure = ConnectionFailureTypes.None) OrElse (showSuccess) Then
                TaskDialog.TaskDialog.Show(argsString, MsgBoxStyle.OkOnly Or showType)
            End If
        End If

        ' The returned value is the engine's own result, not derived from connectionFailure.
        Return bolSuccess

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.CheckConnection(showErrors,showSuccess)", New Object() {showErrors, showSuccess}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Pairs Enabled with the background colour so a disabled box gets the grey control colour and
    ''' an enabled one the normal window colour.
    ''' </summary>
    Private Sub SetTextBoxEnabled(ByVal txtBox As TextBox, ByVal isEnabled As Boolean)
        On Error GoTo ErrorHandler

        txtBox.Enabled = isEnabled
        If isEnabled Then
            txtBox.BackColor = System.Drawing.SystemColors.Window
        Else
            txtBox.BackColor = System.Drawing.SystemColors.Control
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.SetTextBoxEnabled(txtBox,isEnabled)", New Object() {txtBox, isEnabled}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Control Events"

    ''' <summary>
    ''' Unchecking clears every field and falls back to Windows authentication; each cleared box
    ''' fires OnTextBoxTextChanged, and checking the Windows button fires its own handler, which
    ''' clears user name and password again.
    ''' </summary>
    Private Sub uxUseNetworkDbCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxUseNetworkDbCheckBox.CheckStateChanged
        On Error GoTo ErrorHandler

        Dim bolIsChecked As Boolean = uxUseNetworkDbCheckBox.Checked
        If Not bolIsChecked Then
            uxServerNameTextBox.Text = String.Empty
            uxUserNameTextBox.Text = String.Empty
            uxPasswordTextBox.Text = String.Empty
            uxDatabaseNameTextBox.Text = String.Empty
            uxAuthenticationSqlRadioButton.Checked = False
            uxAuthenticationWindowsRadioButton.Checked = True
        End If

        'Make sure we record the value 
        m_useNetworkDB = bolIsChecked

        'Enable/disable boxes
        uxAuthenticationWindowsRadioButton.Enabled = bolIsChecked
        uxAuthenticationSqlRadioButton.Enabled = bolIsChecked
        SetTextBoxEnabled(uxServerNameTextBox, bolIsChecked)
        SetTextBoxEnabled(uxDatabaseNameTextBox, bolIsChecked)
        ' User name and password are editable only when the network database is on and SQL
        ' authentication is chosen.
        SetTextBoxEnabled(uxUserNameTextBox, bolIsChecked And uxAuthenticationSqlRadioButton.Checked)
        SetTextBoxEnabled(uxPasswordTextBox, bolIsChecked And uxAuthenticationSqlRadioButton.Checked)

        'Check the parameters to see if we can enable the Test Connection button
        ValidateParameters(False)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.uxUseNetworkDbCheckBox_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Nothing is restored here, so any change the check box handler already made to m_useNetworkDB
    ''' stays.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancelButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler

        ' Select Case True runs the first case that is True; the two check cases have empty
        ' bodies, so a failed check just leaves the dialog open, and the connection is tested only
        ' after the parameters pass. With the network database off both checks return True and the
        ' dialog closes.
        Select Case True
            Case Not ValidateParameters(True)
            Case Not CheckConnection(True, False)
            Case Else
                'Make sure we record the value
                m_useNetworkDB = uxUseNetworkDbCheckBox.Checked
                ' Nothing is packed when the network database is off, so the earlier property
                ' string is kept.
                If m_useNetworkDB Then
                    m_networkPropertyData = MiscFunctions.WriteNetworkDbPropertiesToPropertyBag(uxServerNameTextBox.Text, uxDatabaseNameTextBox.Text, uxAuthenticationWindowsRadioButton.Checked, uxUserNameTextBox.Text, uxPasswordTextBox.Text)
                End If
                Me.DialogResult = DialogResult.OK
                Me.Close()
        End Select

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub


    Private Sub uxTestConnectionButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxTestConnectionButton.Click
        On Error GoTo ErrorHandler

        'Update the cursor
        Cursor = Windows.Forms.Cursors.WaitCursor

        'Check the parameters and the connection with errors and success messages
        If ValidateParameters(True) Then
            CheckConnection(True, True)
        End If

        'Reset the cursor
        Cursor = Windows.Forms.Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.uxTestConnectionButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        ' The normal reset is skipped when an error jumps here, so the cursor is restored after
        ' the error is handled.
        Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Relies on InitializeObject having set the two fields.
    ''' </summary>
    Private Sub FSqlLoginInfo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        Dim bolWindowsAuthentication As Boolean = False

        Dim aciServerName As String = String.Empty
        Dim aciDatabaseName As String = String.Empty
        Dim aciUserName As String = String.Empty
        Dim aciPassword As String = String.Empty

        'Set the UI values
        uxUseNetworkDbCheckBox.Checked = m_useNetworkDB

        'Get network database properties from the networkPropertyData
        If Not String.IsNullOrEmpty(m_networkPropertyData) Then
            MiscFunctions.ReadNetworkDbPropertiesFromPropertyBag(m_networkPropertyData, aciServerName, aciDatabaseName, bolWindowsAuthentication, aciUserName, aciPassword)
            uxServerNameTextBox.Text = aciServerName
            uxDatabaseNameTextBox.Text = aciDatabaseName
            ' The radio buttons are set before the user name and password, because checking the
            ' Windows button clears those two boxes.
            uxAuthenticationWindowsRadioButton.Checked = bolWindowsAuthentication
            ' Keeps exactly one authentication button checked, the opposite of the stored Windows
            ' flag.
            uxAuthenticationSqlRadioButton.Checked = Not uxAuthenticationWindowsRadioButton.Checked
            uxUserNameTextBox.Text = aciUserName
            uxPasswordTextBox.Text = aciPassword
        End If

        'Enable/disable boxes
        uxAuthenticationWindowsRadioButton.Enabled = m_useNetworkDB
        uxAuthenticationSqlRadioButton.Enabled = m_useNetworkDB
        SetTextBoxEnabled(uxServerNameTextBox, m_useNetworkDB)
        SetTextBoxEnabled(uxDatabaseNameTextBox, m_useNetworkDB)
        ' Same enabling rule as the check box handler: user name and password only for an enabled
        ' network database with SQL authentication.
        SetTextBoxEnabled(uxUserNameTextBox, m_useNetworkDB And uxAuthenticationSqlRadioButton.Checked)
        SetTextBoxEnabled(uxPasswordTextBox, m_useNetworkDB And uxAuthenticationSqlRadioButton.Checked)


        'Check the parameters to see if we can enable the Test Connection button
        ValidateParameters(False)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Switching buttons fires CheckedChanged on both, once for the button losing the check and
    ''' once for the one gaining it; only the handler of the newly checked button does anything.
    ''' </summary>
    Private Sub uxAuthenticationSqlRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxAuthenticationSqlRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        'Set the text boxes enabled/disabled based on the rules from the radio buttons changing
        With CType(sender, RadioButton)
            If .Checked Then
                SetTextBoxEnabled(uxUserNameTextBox, uxAuthenticationSqlRadioButton.Checked)
                SetTextBoxEnabled(uxPasswordTextBox, uxAuthenticationSqlRadioButton.Checked)
                ValidateParameters(False)
            End If
        End With
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.uxAuthenticationSqlRadioButton_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Choosing Windows authentication clears the user name and password first, then disables them
    ''' since the SQL button is now unchecked.
    ''' </summary>
    Private Sub uxAuthenticationWindowsRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxAuthenticationWindowsRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        'Set the text boxes enabled/disabled and clear the text based on the rules from the radio buttons changing
        With CType(sender, RadioButton)
            If .Checked Then
                'Clear out the userName and password boxes
                uxUserNameTextBox.Text = String.Empty
                uxPasswordTextBox.Text = String.Empty
                SetTextBoxEnabled(uxUserNameTextBox, uxAuthenticationSqlRadioButton.Checked)
                SetTextBoxEnabled(uxPasswordTextBox, uxAuthenticationSqlRadioButton.Checked)
                ValidateParameters(False)
            End If
        End With
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.uxAuthenticationWindowsRadioButton_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' One handler for all four text boxes, so every edit refreshes the Test Connection button.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxServerNameTextBox.TextChanged, uxDatabaseNameTextBox.TextChanged, uxUserNameTextBox.TextChanged, uxPasswordTextBox.TextChanged
        On Error GoTo ErrorHandler

        ValidateParameters(False)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSqlLoginInfo.OnTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#End Region

End Class
