' Shows a modal error dialog for an unexpected error and reports the user's choice through
' DialogResult: OK from Continue, Cancel from Quit. The constructor only stores the continue flag
' and description, and the Load handler builds the message texts and the collapsed height from
' them. The Details button then switches between that collapsed height and the full designer
' height.
Imports EltaVex.QuickQuote.HuntERR31


Public Class FError

	#Region "Api"

	''' <summary>
	''' Makes PlaySound treat its string as a system sound alias name rather than a file path.
	''' </summary>
	Private Const SND_ALIAS As Int32 = &H10000
	Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal pszSound As String, ByVal hmod As Int32, ByVal fdwSound As Int32) As Int32

	#End Region

	#Region "Private Variables"

	Private mbAllowContinue As Boolean
	Private mcyHeightDetails As Integer, mcyHeightNoDetails As Integer
	Private msErrDescription As String

	#End Region

	#Region "Constructors"

	''' <summary>
	''' With AllowContinue False the Continue button is hidden, leaving Quit as the only exit; an
	''' empty or null Description falls back to ErrOrigDescription on load.
	''' </summary>
	Public Sub New(Optional AllowContinue As Boolean = True, Optional Description As String = Nothing)
		MyBase.New()

		InitializeComponent()

		mbAllowContinue = AllowContinue
		msErrDescription = Description
	End Sub

	#End Region

	Private Sub cmdContinue_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdContinue.Click
		Try
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.Close()
		Catch
		End Try
	End Sub

	Private Sub cmdDetails_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdDetails.Click
		Try
			' Flips the button arrow, the text box visibility and the form height together, so
			' each click reverses the last.
			If txtError.Visible Then
				cmdDetails.Text = Replace(cmdDetails.Text, "<<", ">>")
				txtError.Visible = False
				Me.SetBounds(0, 0, 0, mcyHeightNoDetails, BoundsSpecified.Height)
			Else
				cmdDetails.Text = Replace(cmdDetails.Text, ">>", "<<")
				txtError.Visible = True
				Me.SetBounds(0, 0, 0, mcyHeightDetails, BoundsSpecified.Height)
			End If
		Catch
		End Try
	End Sub

	Private Sub cmdQuit_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdQuit.Click
		Try
			Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.Close()
		Catch
		End Try
	End Sub

	Private Sub FError_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
		FormFunctions.LoadStandardIcon(Me)

		If ParentForm IsNot Nothing Then
			Text = ParentForm.Text
		ElseIf ActiveForm IsNot Nothing Then
			Text = ActiveForm.Text
		End If

		picIcon.BorderStyle = BorderStyle.None
		If mbAllowContinue Then
			lblUnexpected.Text = String.Format("{0}{1}{1}{2}", _
				String.Format(My.Resources.I18nFError.EncounteredAnUnexpectedErrorCanContinue, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName, MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName), _
					vbNewLine, My.Resources.I18nFError.ThisErrorHasBeenLogged)
		Else
			cmdContinue.Visible = False
			lblUnexpected.Text = String.Format(My.Resources.I18nFError.EncounteredAnUnexpectedErrorWillQuit, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName, MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName)
		End If
		If Not String.IsNullOrEmpty(msErrDescription) Then
			' The designer text of lblErrDescription serves as a format template holding a {0}
			' placeholder.
			lblErrDescription.Text = String.Format(lblErrDescription.Text, msErrDescription)
		Else
			lblErrDescription.Text = String.Format(lblErrDescription.Text, ErrOrigDescription)
		End If
		txtError.Text = String.Format(My.Resources.I18nFError.ErrorReportLogged,
																  vbNewLine, QuickQuoteLogFunctions.GetLogFilePath(), ErrReport)

		'holds width and height, useful for forms
		mcyHeightDetails = Height
		' The details height minus the client area below the text box's top, e.g. 400 - (360 -
		' 200) = 240.
		mcyHeightNoDetails =
			mcyHeightDetails - (ClientRectangle.Height - txtError.Top)

		txtError.Visible = False
		Height = mcyHeightNoDetails

		'kludge - play semi-nasty sound
		'(Just when you thought Extended QuickQuote couldn't get any
		' more ferocious!)
		PlaySound("SystemHand", 0, SND_ALIAS)
	End Sub

	Private Sub picIcon_Paint(sender As Object, e As PaintEventArgs) Handles picIcon.Paint
		' Draws at the origin because the picture box's border was removed on load.
		e.Graphics.DrawIcon(SystemIcons.Error, 0, 0)
	End Sub
End Class
