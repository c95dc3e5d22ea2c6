' Builds a door code for one of two measurement device formats, HiMark or EltaVex, from the parts
' picked on a form. The constructor takes the device type either from a door code passed in or
' from the quote, ticks the matching radio button and splits any given code into part fields. Each
' combo box lists part codes and preselects the parsed part. Every selection or text change writes
' the chosen part key into a field and calls UpdateUI, which decides whether OK is enabled and
' shows the code that DoorCode assembles from those fields.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.MeasurementDevice.HiMarkDevice
Imports EltaVex.QuickQuote.MeasurementDevice.EltaVexDevice
Imports EltaVex.QuickQuote.UIManager

Public Class FDoorCodeHelper

#Region "Private Classes"
    ''' <summary>
    ''' Wraps a dictionary entry so a combo box shows its Value as the item text while the Key, the
    ''' part code, stays available through KeyValuePair.
    ''' </summary>
    Private Class KeyValuePairDisplayer(Of TKey, TValue)
        Public Sub New(value As KeyValuePair(Of TKey, TValue))
            m_value = value
        End Sub
        ReadOnly Property KeyValuePair As KeyValuePair(Of TKey, TValue)
            Get
                Return m_value
            End Get
        End Property
        ''' <summary>
        ''' The combo box uses this text for display, so users see the description and never the
        ''' code.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_value.Value.ToString()
        End Function
        Private m_value As KeyValuePair(Of TKey, TValue)
    End Class
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Decides which set of part fields DoorCode assembles and which rules UpdateUI applies; the
    ''' radio button handler changes it.
    ''' </summary>
    Private m_deviceType As MeasurementDeviceTypes
    ''' <summary>
    ''' The EltaVex part keys, set from the parsed door code or from the combo box selections, and
    ''' read by DoorCode.
    ''' </summary>
    Private m_doorNumber As String
    Private m_doorSide As String
    Private m_doorType As String
    Private m_floor As String
    Private m_room As String
    Private m_roomNumber As String
    ''' <summary>
    ''' The HiMark part keys; the measure is raw text from the text box, while door side and door
    ''' type are combo keys.
    ''' </summary>
    Private m_doorSideHiMark As String
    Private m_doorTypeHiMark As String
    Private m_measureNumberHiMark As String
#End Region

#Region "Constructors"
    Public Sub New(quote As Interfaces.OrderEngine.IQuote, doorcode As String)
        InitializeComponent()
        'Should use whatever DoorCode is passed in
        If String.IsNullOrEmpty(doorcode) Then
            ' With no door code to parse, only the device type comes from the quote; the other
            ' device's radio button is disabled so the user cannot switch format.
            m_deviceType = DoorCodeFunctions.GetDeviceType(quote)
            Select Case m_deviceType
                Case MeasurementDeviceTypes.HiMark
                    uxHiMarkDoorCodeRadioButton.Checked = True
                    uxEltaVexDoorCodeRadioButton.Enabled = False
                Case MeasurementDeviceTypes.EltaVex
                    uxEltaVexDoorCodeRadioButton.Checked = True
                    uxHiMarkDoorCodeRadioButton.Enabled = False
                Case Else
                    ' With neither known type, both panels are disabled and every part field stays
                    ' Nothing.
                    uxEltaVexDoorCodePanel.Enabled = False
                    uxHiMarkDoorCodePanel.Enabled = False
            End Select
        Else
            m_deviceType = DoorCodeFunctions.GetDeviceType(doorcode)
            Select Case m_deviceType
                Case MeasurementDeviceTypes.HiMark
                    ' Setting Checked raises CheckedChanged when the value changes, and that
                    ' handler clears every part field; the parts must therefore be parsed after
                    ' this line, or they would be wiped.
                    uxHiMarkDoorCodeRadioButton.Checked = True
                    m_measureNumberHiMark = DoorCodeFunctionsHiMark.GetMeasure(doorcode)
                    m_doorTypeHiMark = DoorCodeFunctionsHiMark.GetDoorType(doorcode)
                    m_doorSideHiMark = DoorCodeFunctionsHiMark.GetDoorSide(doorcode)

                Case MeasurementDeviceTypes.EltaVex
                    uxEltaVexDoorCodeRadioButton.Checked = True
                    m_floor = DoorCodeFunctionsEltaVex.GetFloor(doorcode)
                    m_room = DoorCodeFunctionsEltaVex.GetRoom(doorcode)
                    m_roomNumber = DoorCodeFunctionsEltaVex.GetRoomNumber(doorcode)
                    m_doorType = DoorCodeFunctionsEltaVex.GetDoorType(doorcode)
                    m_doorNumber = DoorCodeFunctionsEltaVex.GetDoorNumber(doorcode)
                    m_doorSide = DoorCodeFunctionsEltaVex.GetDoorSide(doorcode)
                Case Else
                    uxEltaVexDoorCodePanel.Enabled = False
                    uxHiMarkDoorCodePanel.Enabled = False
            End Select
        End If
        ' Assigning Text raises TextChanged, which copies the text back into m_measureNumberHiMark
        ' and calls UpdateUI.
        uxMeasureHiMarkTextBox.Text = m_measureNumberHiMark

        ' Both formats' combo boxes are always filled, whatever the device type, so a later radio
        ' button switch finds lists ready. Each preselection raises SelectedValueChanged, which
        ' rewrites the field with the key's own casing and runs UpdateUI. The HiMark side box is
        ' filled before the type box, so if the parsed type does not need a side, UpdateUI clears
        ' the side at once.
        PopulateComboBox(uxDoorSideHiMarkComboBox, DoorCodeFunctionsHiMark.DoorSideCodes, m_doorSideHiMark)
        PopulateComboBox(uxDoorTypeHiMarkComboBox, DoorCodeFunctionsHiMark.DoorTypeCodes, m_doorTypeHiMark)
        PopulateComboBox(uxDoorNumberComboBox, DoorCodeFunctionsEltaVex.DoorNumberCodes, m_doorNumber)
        PopulateComboBox(uxDoorSideComboBox, DoorCodeFunctionsEltaVex.DoorSideCodes, m_doorSide)
        PopulateComboBox(uxDoorTypeComboBox, DoorCodeFunctionsEltaVex.DoorTypeCodes, m_doorType)
        PopulateComboBox(uxFloorComboBox, DoorCodeFunctionsEltaVex.FloorCodes, m_floor)
        PopulateComboBox(uxRoomComboBox, DoorCodeFunctionsEltaVex.RoomCodes, m_room)
        PopulateComboBox(uxRoomNumberComboBox, DoorCodeFunctionsEltaVex.RoomNumberCodes, m_roomNumber)

        ' Runs a final pass so the OK button and the label match the complete state, since the
        ' earlier calls ran with some boxes not yet filled.
        UpdateUI()
    End Sub

#End Region

#Region "Public Methods/Properties"
    ''' <summary>
    ''' Every Select branch returns, so the Err_ label is reached only when an assembler raises an
    ''' error; ErrMustStop then decides whether Resume retries the failing statement before ErrorIn
    ''' is called.
    ''' </summary>
    Public ReadOnly Property DoorCode As String
        Get
            On Error GoTo Err_
            Select Case m_deviceType
                Case MeasurementDeviceTypes.HiMark
                    Return DoorCodeFunctionsHiMark.AssembleDoorCode(m_measureNumberHiMark, m_doorTypeHiMark, m_doorSideHiMark)
                Case MeasurementDeviceTypes.EltaVex
                    Return DoorCodeFunctionsEltaVex.AssembleDoorCode(m_floor, m_room, m_roomNumber, m_doorType, m_doorNumber, m_doorSide)
                Case Else
                    ' A device type that is neither HiMark nor EltaVex has no format, so the code
                    ' is empty.
                    Return String.Empty 'I think this is the only thing that we can do.
            End Select
Err_:
            If ErrMustStop() Then
                Resume
            End If
            ErrorIn("FDoorCodeHelper.DoorCode", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
#End Region

#Region "Private Methods/Properties"

    ''' <summary>
    ''' Returns the Key of the selected KeyValuePairDisplayer, or an empty string when nothing is
    ''' selected, for example after SelectedIndex is set to -1. Any item of another type makes
    ''' DirectCast fail and ends in the error handler.
    ''' </summary>
    Private Function GetSelectedPartCode(comboBox As ComboBox) As String
        On Error GoTo Catch_
        If comboBox.SelectedItem Is Nothing Then
            Return String.Empty
        Else
            Return DirectCast(comboBox.SelectedItem, KeyValuePairDisplayer(Of String, String)).KeyValuePair.Key.ToString()
        End If
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.GetSelectedPartCode(comboBox)", comboBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Refills a combo box with one displayer per dictionary entry, in the dictionary's enumeration
    ''' order, and selects the entry whose key matches partCodeKeyToSelect, ignoring case. A Nothing
    ''' or unmatched key leaves nothing selected after Clear. If two keys differ only in case, the
    ''' later match wins. BeginUpdate and EndUpdate hold back redrawing while the items are added.
    ''' </summary>
    Private Sub PopulateComboBox(comboBox As ComboBox, partCodes As Dictionary(Of String, String), partCodeKeyToSelect As String)
        On Error GoTo Err_
        comboBox.BeginUpdate()
        comboBox.Items.Clear()
        Dim itemIndex As Integer
        For Each partCode As KeyValuePair(Of String, String) In partCodes
            itemIndex = comboBox.Items.Add(New KeyValuePairDisplayer(Of String, String)(partCode))
            If String.Equals(partCode.Key, partCodeKeyToSelect, StringComparison.OrdinalIgnoreCase) Then
                ' Items.Add returns the new item's index, so the selection points at the entry
                ' just added; this raises SelectedValueChanged on the box.
                comboBox.SelectedIndex = itemIndex
            End If
        Next
        comboBox.EndUpdate()
        Exit Sub
Err_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.PopulateComboBox(comboBox,partCodes,partCodeKeyToSelect)", New Object() {comboBox, partCodes, partCodeKeyToSelect}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Brings the form in line with the current fields: enables the door side box only when the
    ''' door type needs a side, enables OK only when every required part is chosen, and shows the
    ''' assembled code in the label.
    ''' </summary>
    Private Sub UpdateUI()
        On Error GoTo ErrHandler
        Select Case m_deviceType
            Case MeasurementDeviceTypes.HiMark
                'only enable the door side combo box if the selected door type requires it
                'otherwise, forcibly reset the selected door side to nothing and disable the component feel
                If DoorCodeFunctionsHiMark.DoorTypeRequiresDoorSideCode(m_doorTypeHiMark) Then
                    uxDoorSideHiMarkComboBox.Enabled = True
                Else
                    ' Setting SelectedIndex to -1 raises SelectedValueChanged, whose handler sets
                    ' m_doorSideHiMark to an empty string and calls UpdateUI again; by then the
                    ' index is already -1, so the second pass does not reset it again and only
                    ' repeats the checks.
                    uxDoorSideHiMarkComboBox.SelectedIndex = -1
                    uxDoorSideHiMarkComboBox.Enabled = False
                End If
                ' OK needs a door type, a side when the side box is enabled, and a measure that is
                ' numeric and above zero. For example "0" keeps OK disabled, while "07" gives Val
                ' 7 and enables it if the other parts are set.
                uxOkButton.Enabled = If(uxDoorTypeHiMarkComboBox.SelectedItem IsNot Nothing AndAlso _
                                        (Not uxDoorSideHiMarkComboBox.Enabled OrElse (uxDoorSideHiMarkComboBox.SelectedItem IsNot Nothing)) AndAlso _
                                        IsNumeric(uxMeasureHiMarkTextBox.Text) AndAlso (Val(uxMeasureHiMarkTextBox.Text) > 0), True, False)
            Case MeasurementDeviceTypes.EltaVex
                'only enable the door side combo box if the selected door type requires it
                'otherwise, forcibly reset the selected door side to nothing and disable the component feel
                If DoorCodeFunctionsEltaVex.DoorTypeRequiresDoorSideCode(m_doorType) Then
                    uxDoorSideComboBox.Enabled = True
                Else
                    uxDoorSideComboBox.SelectedIndex = -1
                    uxDoorSideComboBox.Enabled = False
                End If
                ' EltaVex needs all five parts, and also a side when the chosen door type requires
                ' one.
                uxOkButton.Enabled = If(uxFloorComboBox.SelectedItem IsNot Nothing AndAlso _
                                        uxRoomComboBox.SelectedItem IsNot Nothing AndAlso _
                                        uxRoomNumberComboBox.SelectedItem IsNot Nothing AndAlso _
                                        uxDoorTypeComboBox.SelectedItem IsNot Nothing AndAlso _
                                        uxDoorNumberComboBox.SelectedItem IsNot Nothing AndAlso _
                                        ((Not uxDoorSideComboBox.Enabled) OrElse (uxDoorSideComboBox.SelectedItem IsNot Nothing)), True, False)
            ' A device type of -1 always disables OK. Any other value outside the two named types
            ' leaves OK as it was.
            Case -1
                uxOkButton.Enabled = False
        End Select

        ' Reads DoorCode, so the label shows the code the caller would receive, or an empty code
        ' in the format when no device type is known.
        uxDoorCodeLabel.Text = String.Format(My.Resources.I18nFDoorCodeHelper.DoorCode_0_, DoorCode)
        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.UpdateUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Each SelectedValueChanged handler below copies one part key into its field and calls
    ''' UpdateUI. Its errors go to ErrorIn with EA_NORERAISE and then to ErrorFunctions.HandleError,
    ''' whereas the private helpers pass EA_DEFAULT.
    ''' </summary>
    Private Sub uxDoorNumberComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles uxDoorNumberComboBox.SelectedValueChanged
        On Error GoTo Catch_
        m_doorNumber = GetSelectedPartCode(uxDoorNumberComboBox)
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxDoorNumberComboBox_SelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub uxDoorSideComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles uxDoorSideComboBox.SelectedValueChanged
        On Error GoTo Catch_
        m_doorSide = GetSelectedPartCode(uxDoorSideComboBox)
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxDoorSideComboBox_SelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub uxDoorSideHiMarkComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles uxDoorSideHiMarkComboBox.SelectedValueChanged
        On Error GoTo Catch_
        m_doorSideHiMark = GetSelectedPartCode(uxDoorSideHiMarkComboBox)
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.OnDoorSideComboBoxSelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Both door type boxes share this handler. Only the box for the current device type is read,
    ''' so a change in the other format's box leaves the fields as they are but still runs UpdateUI.
    ''' </summary>
    Private Sub OnDoorTypeComboBoxSelectedValueChanged(sender As Object, e As EventArgs) Handles uxDoorTypeComboBox.SelectedValueChanged, uxDoorTypeHiMarkComboBox.SelectedValueChanged
        On Error GoTo Catch_
        Select Case m_deviceType
            Case MeasurementDeviceTypes.HiMark
                m_doorTypeHiMark = GetSelectedPartCode(uxDoorTypeHiMarkComboBox)
            Case MeasurementDeviceTypes.EltaVex
                m_doorType = GetSelectedPartCode(uxDoorTypeComboBox)
        End Select
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.OnDoorTypeComboBoxSelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxFloorComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles uxFloorComboBox.SelectedValueChanged
        On Error GoTo Catch_
        m_floor = GetSelectedPartCode(uxFloorComboBox)
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxFloorComboBox_SelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxRoomComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles uxRoomComboBox.SelectedValueChanged
        On Error GoTo Catch_
        m_room = GetSelectedPartCode(uxRoomComboBox)
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxRoomComboBox_SelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxRoomNumberComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles uxRoomNumberComboBox.SelectedValueChanged
        On Error GoTo Catch_
        m_roomNumber = GetSelectedPartCode(uxRoomNumberComboBox)
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxRoomNumberComboBox_SelectedValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Fires for both radio buttons, including the one being unchecked, so a switch runs it twice.
    ''' Clearing the selections and the text raises their change handlers, which call UpdateUI while
    ''' m_deviceType still holds the old value. The fields are then set to empty strings and
    ''' m_deviceType follows the radio button that is now checked.
    ''' </summary>
    Private Sub OnDoorCodeRadioButtonCheckedChanged(sender As Object, e As EventArgs) Handles uxHiMarkDoorCodeRadioButton.CheckedChanged, uxEltaVexDoorCodeRadioButton.CheckedChanged
        On Error GoTo Catch_
        uxFloorComboBox.SelectedIndex = -1
        uxRoomComboBox.SelectedIndex = -1
        uxRoomNumberComboBox.SelectedIndex = -1
        uxDoorTypeComboBox.SelectedIndex = -1
        uxDoorNumberComboBox.SelectedIndex = -1
        uxDoorSideComboBox.SelectedIndex = -1
        uxMeasureHiMarkTextBox.Text = String.Empty
        uxDoorTypeHiMarkComboBox.SelectedIndex = -1
        uxDoorSideHiMarkComboBox.SelectedIndex = -1

        m_measureNumberHiMark = String.Empty
        m_doorTypeHiMark = String.Empty
        m_doorSideHiMark = String.Empty

        m_doorNumber = String.Empty
        m_doorSide = String.Empty
        m_doorType = String.Empty
        m_floor = String.Empty
        m_room = String.Empty
        m_roomNumber = String.Empty
        ' If neither button is checked, as on the unchecked half of a switch, the device type and
        ' the panels are left unchanged.
        If uxHiMarkDoorCodeRadioButton.Checked Then
            m_deviceType = MeasurementDeviceTypes.HiMark
            uxEltaVexDoorCodePanel.Enabled = False
            uxHiMarkDoorCodePanel.Enabled = True
        ElseIf uxEltaVexDoorCodeRadioButton.Checked Then
            m_deviceType = MeasurementDeviceTypes.EltaVex
            uxEltaVexDoorCodePanel.Enabled = True
            uxHiMarkDoorCodePanel.Enabled = False
        End If

        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.OnDoorCodeRadioButtonCheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Limits typed input to control keys and digits. A digit is accepted while the text is shorter
    ''' than two characters, or when a selection exists that it will replace. For example, with "12"
    ''' in the box, typing 3 is rejected unless some text is selected. Setting Handled to True
    ''' discards the key.
    ''' </summary>
    Private Sub uxMeasureHiMarkTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxMeasureHiMarkTextBox.KeyPress
        On Error GoTo Catch_
        Dim key As Integer = Asc(e.KeyChar)
        Dim currentLength As Integer = Len(uxMeasureHiMarkTextBox.Text)
        Dim isKeyDigit As Boolean = Char.IsDigit(e.KeyChar)

        Select Case True
            'Always allow control keys like backspace.
            Case Char.IsControl(e.KeyChar)
            'Allow digits only.
            Case isKeyDigit AndAlso (currentLength < 2)
            Case isKeyDigit AndAlso (uxMeasureHiMarkTextBox.SelectionLength > 0)
            Case Else
                e.Handled = True
        End Select
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxMeasureHiMarkTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Stores the raw text, which may be empty, and lets UpdateUI apply the numeric and above-zero
    ''' test.
    ''' </summary>
    Private Sub uxMeasureHiMarkTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxMeasureHiMarkTextBox.TextChanged
        On Error GoTo Catch_
        m_measureNumberHiMark = uxMeasureHiMarkTextBox.Text
        UpdateUI()
        Exit Sub
Catch_:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FDoorCodeHelper.uxMeasureHiMarkTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

End Class
