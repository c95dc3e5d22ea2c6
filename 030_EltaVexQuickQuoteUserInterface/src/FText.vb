' Text-entry dialog: the constructor fills the caption, prompt and starting text, OK or Cancel
' sets DialogResult and closes, and the caller then reads EnteredText.
Imports EltaVex.QuickQuote.UIManager

Partial Public Class FText

    ''' <summary>
    ''' InitializeComponent runs first so the label and text box exist before their text is set.
    ''' </summary>
    Public Sub New(caption As String, label As String, text As String)
        InitializeComponent()
        Me.Text = caption
        uxLabel.Text = label
        uxTextBox.Text = text
    End Sub

    ''' <summary>
    ''' Returns the box contents whichever button closed the form, so DialogResult tells OK from
    ''' Cancel.
    ''' </summary>
    Public ReadOnly Property EnteredText() As String
        Get
            Return uxTextBox.Text
        End Get
    End Property

    Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub uxCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo HandleError

        FormFunctions.LoadStandardIcon(Me)

        Exit Sub
HandleError:
        ' When ErrMustStop is true, Stop breaks into the debugger and Resume retries the failing
        ' statement.
        If HuntERR31.HuntERR31.ErrMustStop() Then Stop : Resume
        HuntERR31.HuntERR31.ErrorIn("FText.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(False, Nothing)
    End Sub

End Class
