' Dialog that asks how many copies of a line item to add, and whether they go at the end of the
' quote's line list or under the cloned line. On load it reads the saved placement choice from
' program settings and sets the two radio buttons from it. OK checks the count, copies the count
' and placement into fields and closes with DialogResult.OK. The caller reads NumberOfLinesToAdd
' and AddToEndOfQuote after the dialog closes. Each close writes the placement field back to
' settings under the form's name.
Option Explicit On
Option Strict On
Imports EltaVex.QuickQuote.UIManager

Imports CustomControls.TaskDialog

Friend Class FLineItemCloneOptions

    ''' <summary>
    ''' Starts True, is replaced on load by the stored setting and on OK by the radio button, so
    ''' after Cancel the closing save writes back the value that was loaded.
    ''' </summary>
    Private m_addToEndOfQuote As Boolean = True
    ''' <summary>
    ''' Stays 0 unless OK accepted a count.
    ''' </summary>
    Private m_numberOfLinesToAdd As Integer

    ''' <summary>
    ''' Key used within the form's Name section of program settings.
    ''' </summary>
    Private Const positionAddedOption As String = "AddToEndOfQuote"


    Public ReadOnly Property AddToEndOfQuote As Boolean
        Get
            Return Me.m_addToEndOfQuote
        End Get
    End Property

    Public ReadOnly Property NumberOfLinesToAdd As Integer
        Get
            Return Me.m_numberOfLinesToAdd
        End Get
    End Property

    Private Sub FLineItemCloneOptions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

        ' Must run before the radio buttons are set, since it overwrites the field they are set
        ' from.
        Call Me.RestoreFormUISettings()

        Me.uxEndOfLineItemListRadioButton.Checked = Me.m_addToEndOfQuote
        Me.uxUnderClonedLineRadioButton.Checked = Not Me.m_addToEndOfQuote

        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemCloneOptions.FLineItemCloneOptions_Load(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_NORERAISE, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FLineItemCloneOptions_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        On Error GoTo ErrHandler

        Call Me.SaveFormUISettings()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemCloneOptions.FLineItemCloneOptions_FormClosing(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOKButton_Click(sender As Object, e As EventArgs) Handles uxOKButton.Click
        On Error GoTo ErrHandler

        ' IsNumeric accepts decimals and CInt rounds them, so "2.6" gives 3 while "0.4" gives 0
        ' and is rejected; numeric text beyond Integer range makes CInt raise, which goes to
        ' ErrHandler.
        If IsNumeric(uxNumberOfLinesTextBox.Text) AndAlso CInt(uxNumberOfLinesTextBox.Text) > 0 Then
            Me.m_numberOfLinesToAdd = CInt(uxNumberOfLinesTextBox.Text)
            Me.m_addToEndOfQuote = uxEndOfLineItemListRadioButton.Checked
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            TaskDialog.Show(My.Resources.I18nFLineItemCloneOptions.PleaseEnterANumericValueGreaterThan0ForTheNumberOfLinesToClone, MsgBoxStyle.OkOnly, My.Resources.I18nFLineItemCloneOptions.InformationRequired)
            ' Clears the box and leaves the dialog open for another try.
            uxNumberOfLinesTextBox.Text = String.Empty
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemCloneOptions.uxOKButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrHandler

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemCloneOptions.uxCancelButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub RestoreFormUISettings()
        On Error GoTo ErrHandler

        ' A missing setting yields "1", which CBool turns into True, so the default is to add at
        ' the end.
        Me.m_addToEndOfQuote = CBool(QQContainer.Settings.ReadProgramSetting(Me.Name, _
            positionAddedOption, "1"))

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Logged without reraise and without HandleError, so an unreadable stored value leaves the
        ' field as it was.
        HuntERR31.HuntERR31.ErrorIn("FLineItemCloneOptions.RestoreFormUISettings", Nothing, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub SaveFormUISettings()
        On Error GoTo ErrHandler

        ' CInt(True) is -1, so True is stored as "-1" and False as "0"; both read back correctly
        ' through CBool in RestoreFormUISettings.
        QQContainer.Settings.WriteProgramSetting(Me.Name, positionAddedOption, CStr(CInt(Me.m_addToEndOfQuote)))

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemCloneOptions.SaveFormUISettings", Nothing, HuntERR31.HuntERR31.ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
