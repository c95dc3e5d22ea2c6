''' <summary>
''' Converts lengths between inches and millimetres in two linked text boxes, each edit rewriting
''' the other box at 25.4 mm per inch, with m_formIsBusy stopping the rewrite from echoing back. The
''' window position is read from the QQContainer settings on Load, pulled back inside the screen
''' bounds, and saved on every close attempt. User closes and Escape only hide the form, so the same
''' instance and its values return on the next showing.
''' </summary>
Friend Class FCalculator
#Region " Instance Fields "

    ''' <summary>
    ''' Set while one TextChanged handler writes into the other box, so the handler fired by that
    ''' write sees True and does nothing, keeping the two boxes from updating each other in a loop.
    ''' </summary>
    Private m_formIsBusy As Boolean

#End Region

#Region " Constructors "

#End Region

#Region " Overridden Methods "

#End Region

#Region " Overloaded Operators "

#End Region

#Region " Overloaded Operators "

#End Region

#Region " Private Methods "

    Private Sub RestoreFormUISettings()
        On Error GoTo ProcFail

        Dim formLeft, formTop As Integer
        Dim tSettings = MyQuickQuoteContainerProperty.QQContainer.Settings

        'Ensure that entire form is visible if the user has two monitors running at different resolutions.
        formLeft = tSettings.ReadProgramSetting(Me.Name, "Left", 0)
        ' Left defaults to 0 when no setting exists; a value past the screen width is moved back
        ' by the form width, e.g. a saved 3000 on a 1920-wide screen with a 400-wide form gives
        ' 1520.
        If formLeft < My.Computer.Screen.Bounds.Left Then
            formLeft = My.Computer.Screen.Bounds.Left
        ElseIf formLeft > My.Computer.Screen.Bounds.Width Then
            formLeft = My.Computer.Screen.Bounds.Width - Me.Width
        End If

        'Ensure that entire form is visible if the user has two monitors running at different resolutions.
        formTop = tSettings.ReadProgramSetting(Me.Name, "Top", 0)
        ' Same clamp for Top: a saved 2000 with a screen bottom of 1080 and a 300-high form gives
        ' 780.
        If formTop < My.Computer.Screen.Bounds.Top Then
            formTop = My.Computer.Screen.Bounds.Top
        ElseIf formTop > My.Computer.Screen.Bounds.Bottom Then
            formTop = My.Computer.Screen.Bounds.Bottom - Me.Height
        End If

        tSettings = Nothing

        ' Only X and Y are specified, so the zero width and height are ignored and the form keeps
        ' its size.
        SetBounds(formLeft, formTop, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        Exit Sub
ProcFail:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.RestoreFormUISettings", Nothing, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_RERAISE)
    End Sub

    Private Sub SaveFormUISettings()
        On Error GoTo ProcFail

        Dim formKey As String = Me.Name
        Dim tSettings = MyQuickQuoteContainerProperty.QQContainer.Settings

        'If we are in the normal state save the position
        If Me.WindowState = FormWindowState.Normal Then
            tSettings.WriteProgramSetting(formKey, "Top", Me.Top)
            tSettings.WriteProgramSetting(formKey, "Left", Me.Left)
        End If

        tSettings = Nothing
        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.SaveFormUISettings", Nothing, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_RERAISE)
    End Sub
#End Region

#Region " Public Methods "

#End Region

#Region " Instance Properties "

#End Region

#Region " Event Handlers "

    Private Sub FCalculator_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo ProcFail

        SaveFormUISettings()
        ' Only user closes become a hide; closes for other reasons go ahead, after the position
        ' has already been saved.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If

        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.FormClosing(sender,e)", New Object() {sender, e})
        UIManager.ErrorFunctions.HandleError()
    End Sub

    Private Sub FCalculator_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        On Error GoTo ProcFail

        ' If the user presses the ESC key then close the form. Otherwise the datavalidator on subsequent calculator openings
        ' causes strange behavior.
        If Asc(e.KeyChar) = Keys.Escape Then
            Me.Hide()
        End If

        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.FCalculator_KeyPress(sender,e)", New Object() {sender, e})
        UIManager.ErrorFunctions.HandleError()
    End Sub

    Private Sub FCalculator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ProcFail
        RestoreFormUISettings()

        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.Load(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_RERAISE, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_DEFAULT)
        UIManager.ErrorFunctions.HandleError()
    End Sub

    Private Sub uxInchesTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxInchesTextBox.TextChanged
        On Error GoTo ProcFail
        If m_formIsBusy = False Then
            m_formIsBusy = True
            ' The result keeps one to four decimals, so 1.5 inches gives "38.1" and 2 gives
            ' "50.8".
            Me.uxMillimetersTextBox.Text = (ConversionFunctions.ConvertValueToDecimalValue(Me.uxInchesTextBox.Text) * 25.4).ToString("0.0###")
            Me.uxMillimetersTextBox.SelectAll()
            m_formIsBusy = False
        End If
        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.uxInchesTextBox_TextChanged(sender,e)", New Object() {sender, e})
        UIManager.ErrorFunctions.HandleError()
    End Sub

    Private Sub OnTextBoxLeave(ByVal sender As Object, ByVal e As EventArgs) Handles uxInchesTextBox.Leave, uxMillimetersTextBox.Leave
        On Error GoTo ProcFail

        ' Shared by both boxes, so sender is cast to select all of whichever box lost focus.
        DirectCast(sender, TextBox).SelectAll()

        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.OnTextBoxLeave(sender,e)", New Object() {sender, e})
        UIManager.ErrorFunctions.HandleError()
    End Sub

    Private Sub uxMillimetersTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxMillimetersTextBox.TextChanged
        On Error GoTo ProcFail
        Dim tString As String

        If m_formIsBusy = False Then
            m_formIsBusy = True
            tString = Me.uxMillimetersTextBox.Text
            ' Non-numeric text, such as an empty or partly typed entry, leaves the inches box
            ' unchanged; 10 mm gives 10 / 25.4 = 0.39370..., shown as "0.3937".
            If IsNumeric(tString) Then
                Me.uxInchesTextBox.Text = (CDbl(tString) / 25.4).ToString("0.0###")
                Me.uxInchesTextBox.SelectAll()
            End If
            m_formIsBusy = False
        End If
        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FCalculator.uxMillimetersTextBox_TextChanged(sender,e)", New Object() {sender, e})
        UIManager.ErrorFunctions.HandleError()
    End Sub
#End Region

End Class
