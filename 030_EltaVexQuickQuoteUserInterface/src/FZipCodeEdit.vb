Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Friend Class FZipCodeEdit

  Private m_city As String
  Private m_state As String
  Private m_zip As String = String.Empty

  ''' <summary>
  ''' This form is used for both creating zipcodes and editing them.  m_zip will be null when adding a new zip code.
  ''' </summary>
  Public ReadOnly Property City() As String
    Get
      Return m_city
    End Get
  End Property

  Public ReadOnly Property State() As String
    Get
      Return m_state
    End Get
  End Property

  Public ReadOnly Property Zip() As String
    Get
      Return m_zip
    End Get
  End Property

  ''' <summary>
  ''' Calling this with no zip code (or an empty one) puts the form in add mode, because the OK
  ''' handler treats a null or empty m_zip as a new entry.
  ''' </summary>
  Public Sub InitializeObject(Optional ByVal city As String = Nothing, Optional ByVal state As String = Nothing, Optional ByVal zipCode As String = Nothing)
    m_city = city
    m_state = state
    m_zip = zipCode
  End Sub

  Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
    On Error GoTo ErrorHandler

    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FZipCodeEdit.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
    On Error GoTo ErrorHandler

    Dim blnDataIsValid As Boolean = False ' variable used to check validation process of TextBoxes
    Dim isPrimaryKeyDirty As Boolean = False ' this bool tracks whether zipcode was changed.  It can only be changed if the user is adding a new zipcode
    Dim uniqueZipCode As Boolean = False ' this variable stores whether the zipcode entered is unique or not
    Dim city As String = String.Empty
    Dim state As String = String.Empty
    Dim zipCode As String = String.Empty
    Dim zipCodes As IZipCodeCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.ZipCodes

    Me.ValidateChildren()

    city = Trim(uxCityTextBox.Text)
    state = Trim(uxStateProvComboBox.Text)
    zipCode = Trim(uxZipCodeTextBox.Text)
    If String.IsNullOrEmpty(state) Then state = "--"

    If Not String.IsNullOrEmpty(m_zip) Then
      isPrimaryKeyDirty = zipCodes.Contains(m_zip)
    End If

    ' Case is ignored, so keeping the same code (even with different case) is never treated as
    ' clashing with another entry.
    If String.Equals(m_zip, zipCode, StringComparison.OrdinalIgnoreCase) Then
      uniqueZipCode = False
    Else
      ' uniqueZipCode ends up True only when the entered code differs from m_zip and is already in
      ' the collection, meaning a clash.
      uniqueZipCode = zipCodes.Contains(zipCode)
    End If

    ' Select Case True takes the first matching case, so the input checks must stay ahead of the
    ' key cases.
    Select Case True
      Case String.IsNullOrEmpty(city)
        MsgBox(My.Resources.I18nFZipCodeEdit.AValidCityIsRequired, MsgBoxStyle.Exclamation)
        uxCityTextBox.Focus()

      Case String.IsNullOrEmpty(zipCode)
        MsgBox(My.Resources.I18nFZipCodeEdit.AValidZipPostalCodeIsRequired, MsgBoxStyle.Exclamation)
        uxZipCodeTextBox.Focus()

      ' The code is trimmed first, so " 1234 " has length 4 and is rejected.
      Case Len(zipCode) < 5
        MsgBox(My.Resources.I18nFZipCodeEdit.TheZipPostalCodeMustBeAtLeast5CharactersLong, MsgBoxStyle.Exclamation)
        uxZipCodeTextBox.Focus()

      ' isPrimaryKeyDirty is True only when editing an entry whose original code is still in the
      ' collection.
      Case isPrimaryKeyDirty And uniqueZipCode
        'This case is if the user has a key that already exists
        'return history as this is an invalid state
        blnDataIsValid = False
        MsgBox(My.Resources.I18nFZipCodeEdit.ThisZipPostalCodeAlreadyExistsEnterADifferentValue, MsgBoxStyle.Exclamation)
        uxZipCodeTextBox.Focus()

      Case isPrimaryKeyDirty And Not uniqueZipCode
        'This case is a zipcode has been modified and the new zipcode does not exist
        zipCodes.Remove(m_zip)
        zipCodes.Add(zipCode, state, city)
        blnDataIsValid = True

      Case Not isPrimaryKeyDirty And uniqueZipCode
        'This case is if the user is adding a new zipcode and the zipcode already exists in the database
        If vbYes = MiscFunctions.DontShowThisMessageTaskDialog("OverwriteExistingZipCode", My.Resources.I18nFZipCodeEdit.ThisZipPostalCodeAlreadyExistsWouldYouLikeToOverwriteIt, False, My.Resources.I18nFZipCodeEdit.OverwriteZipCode) Then
          ' This case may be dangerous because addCommand will add a row in the grid even though it is an overwrite or update.
          zipCodes.Remove(zipCode)
          zipCodes.Add(zipCode, state, city)
          blnDataIsValid = True
        End If

      Case Not isPrimaryKeyDirty And Not uniqueZipCode
        'This case is if the user is adding a new zipcode and no key conflict exists
        zipCodes.Add(zipCode, state, city)
        blnDataIsValid = True
    End Select

    ' The fields are set only after a save branch succeeds, so City, State and Zip return the
    ' trimmed saved values.
    If blnDataIsValid Then
      'save changed properties to object
      m_city = city
      m_state = state
      m_zip = zipCode

      zipCodes.Flush()
      zipCodes.Reload()

      Me.DialogResult = Windows.Forms.DialogResult.OK
      Me.Close()
    End If

    Exit Sub
ErrorHandler:
    ' Resume retries the statement that raised the error.
    If ErrMustStop() Then Resume
    ErrorIn("FZipCodeEdit.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub FZipCodeEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
    On Error GoTo ErrorHandler

    For Each state As IState In MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States
      uxStateProvComboBox.Items.Add(state.Abbrev)
    Next

    uxCityTextBox.Text = m_city
    If Not String.IsNullOrEmpty(m_state) Then
      ' FindString matches by prefix and returns -1 when nothing matches, which leaves no state
      ' selected; saving then stores "--".
      uxStateProvComboBox.SelectedIndex = uxStateProvComboBox.FindString(m_state)
    End If
    uxZipCodeTextBox.Text = m_zip

    'this form sizing code is to deal with font and OS scaling, resize the form's height to fit the contents of the table layout panel.
    Me.SetClientSizeCore(Me.ClientRectangle.Width, uxTableLayoutPanel.Height)

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FZipCodeEdit.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles uxCityTextBox.Enter, uxZipCodeTextBox.Enter
    On Error GoTo ErrorHandler

    ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FZipCodeEdit.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

End Class
