' Runs a login dialog where the user picks or types a sales rep name, which is then checked
' against the order engine's salesman collection. Load binds the combo box to that collection and
' preloads the last saved user name, and a key filter screens what can be typed. OK runs
' ValidateUserName, which adds unknown names to the collection and saves the accepted name to
' settings, while Esc cancels. Each handler with an error trap sends failures to HuntERR31, which
' may retry the failing statement, and then on to ErrorFunctions.HandleError.
Option Explicit On
Option Infer Off
Option Strict On

Imports EltaVex.QuickQuote.UIManager

Public Class FLogin

#Region "Fields"
  Private m_config As Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
  Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
  ''' <summary>
  ''' The same collection is both the combo box's data source and the list that ValidateUserName
  ''' looks names up in and adds to.
  ''' </summary>
  Private m_salesReps As Interfaces.OrderEngine.ISalesmanCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Salesmen
  Private m_validCustomer As Boolean = True
  Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
#End Region

#Region "Methods"
  ''' <summary>
  ''' Returns False only for an empty name, or a name over 20 characters that is not already in the
  ''' collection. Any other unknown name is added with 0 as its first argument. Silent suppresses
  ''' the message boxes and focus changes. For example, "  Bob " trims to "Bob"; if that name is
  ''' absent it is added, saved to settings and True is returned.
  ''' </summary>
  Public Function ValidateUserName(ByVal userName As String, ByVal silent As Boolean) As Boolean
    On Error GoTo ERROR_HANDLER
    Dim retval As Boolean = true
    Dim isSalesman As Interfaces.OrderEngine.ISalesman = Nothing

    ' Trimming before the lookup keeps "Bob " and "Bob" from being treated as different reps.
    userName = Trim(userName)

    'Make sure the user name is valid
    Cursor = Cursors.WaitCursor

    If m_salesReps.Contains(userName) Then
      isSalesman = m_salesReps.Item(userName)
    End If

    If isSalesman Is Nothing Then
      If String.IsNullOrEmpty(userName) Then
        retVal = False
        If Not silent Then
          MsgBox( My.Resources.I18nFLogin.PleaseEnterAUserNameOrSelectOneFromTheList, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.I18nFLogin.NoUserName)
          If Me.uxUserNameComboBox.CanFocus Then uxUserNameComboBox.Focus()
        End If
      ElseIf Len(userName) > 20 Then
        retVal = False
        If Not silent Then
          MsgBox( String.Format(My.Resources.I18nFLogin.TheUserNameYouEnteredIsTooLong, Environment.NewLine), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.I18nFLogin.UserNameTooLong)
          ControlFunctions.SelectAll(uxUserNameComboBox)
          If Me.uxUserNameComboBox.CanFocus Then uxUserNameComboBox.Focus()
        End If
      Else
        isSalesman = m_salesReps.Add(0, userName)
      End If
    End If

    ' Only a found or newly added salesman updates settings, so a rejected name leaves the saved
    ' user name as it was.
    If isSalesman IsNot Nothing Then
      'Set the user name and save the setting
      m_Settings.UserName = userName
    End If

    'Change the cursor back so the user can see it
    Cursor = Cursors.Default

    Return retVal

' Resume retries the statement that failed. Otherwise the error is logged with its arguments, and
' the function ends without reaching Return, so it yields False.
ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FLogin.ProcessUserName(isUserName,ibSilent)", New Object() {userName, silent}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Function

  Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    With e.Graphics
      ' Stretches the splash graphic over the whole client area on every background paint, and
      ' Using disposes the image once it is drawn.
      Using splash As Image = My.Resources.I18nGeneral.SplashGraphic
            .DrawImage(splash, New Rectangle(0, 0, Me.Width, Me.Height))
      End Using
    End With
  End Sub

  Private Sub PopulateUserNameComboBox()
    On Error GoTo ERROR_HANDLER

    Me.uxUserNameComboBox.DataSource = m_salesReps
    ' Each salesman is listed by its Name property.
    Me.uxUserNameComboBox.DisplayMember = "Name"

    Exit Sub
ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FLogin.PopulateUserNameComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub

  Private Sub uxUserNameComboBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxUserNameComboBox.KeyPress
    On Error GoTo ERROR_HANDLER

    ' A rejected key is turned into Chr(0) and marked handled, so the combo box never receives it.
    Dim KeyAscii As Integer = Asc(e.KeyChar)

    If Not ValidationFunctions.IsValidKey(KeyAscii, ValidationFunctions.KeyValidationTypes.ExceptionAsterisk) Then
      KeyAscii = 0
    End If

    e.KeyChar = Chr(KeyAscii)

    If KeyAscii = 0 Then e.Handled = True

    Exit Sub
ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FLogin.uxUserNameComboBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  Private Sub uxUserNameComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxUserNameComboBox.TextChanged
    ' Text of only spaces still enables OK, so ValidateUserName's trim and empty check remain
    ' necessary.
    uxOkButton.Enabled = Not String.IsNullOrEmpty(uxUserNameComboBox.Text)
  End Sub

  Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
    On Error GoTo ERROR_HANDLER

    ' When validation fails the dialog stays open, so the user can correct the name after the
    ' message.
    If ValidateUserName(uxUserNameComboBox.Text, False) Then
      Me.DialogResult = Windows.Forms.DialogResult.OK
      Me.Close()
      Exit Sub
    ElseIf Not m_validCustomer Then
      Me.DialogResult = DialogResult.Cancel
      Me.Close()
      Exit Sub
    End If

    Exit Sub
ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FLogin.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub 'uxOkButton_Click

  Private Sub FLogin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
    'Handle ESC key
    On Error GoTo ERROR_HANDLER

    Dim KeyAscii As Integer = Asc(e.KeyChar)

    ' ASCII 27 is Esc, which closes the dialog with Cancel and swallows the key.
    If KeyAscii = 27 Then 'ESC
      KeyAscii = 0
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
      Me.Close()
    End If
    e.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then e.Handled = True

    Exit Sub
ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FLogin.Form_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  Private Sub FLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    On Error GoTo ERROR_HANDLER

    DirectCast(Me, Form).Text = String.Format(My.Resources.I18nFLogin.UserLogIn, m_config.CompanyShortName, m_config.ProductName)

    PopulateUserNameComboBox()
    ' This is set after binding, so the saved user name replaces the first bound entry. SelectAll
    ' then lets typing overwrite it.
    uxUserNameComboBox.Text = m_settings.UserName
    ControlFunctions.SelectAll(uxUserNameComboBox)

    Exit Sub
ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FLogin.Form_Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ErrorFunctions.HandleError(True, Nothing)
  End Sub

  Private Sub FLogin_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
    ' This restores the cursor to the default.
    Windows.Forms.Cursor.Current = Cursors.Default
  End Sub
#End Region
End Class
