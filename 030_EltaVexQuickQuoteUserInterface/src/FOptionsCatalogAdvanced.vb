' Dialog for editing two catalog settings: a folder of window and door drawings and the path of a
' pricing database file. InitializeObject seeds the fields and text boxes. CheckPricingDB then
' sorts the typed database path into a MsgBoxStyle level, sets the tooltip text and stores the
' level in m_imageToDisplay, which the Paint handler draws as a system icon. It runs on Load,
' after browsing, on validation and on OK. OK copies the text boxes into the fields behind the
' read-only properties only when the level is not Exclamation, so Cancel leaves the caller's
' values unchanged.
Imports EltaVex.QuickQuote.UIManager
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Windows.Forms

Friend Class FOptionsCatalogAdvanced
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Window caption passed in by the caller; it is only applied to Text in InitializeObject.
	''' </summary>
	Private msCaption As String
	''' <summary>
	''' Drawings folder as given by the caller, replaced by the text box value only when OK
	''' succeeds.
	''' </summary>
	Private msDrawingsFolder As String
	''' <summary>
	''' Database path as given by the caller. CheckPricingDB compares the edited path with it to
	''' decide whether a restart notice is needed, and OK overwrites it.
	''' </summary>
	Private msMIDEVIOEngineDB As String

	''' <summary>
	''' Level last found by CheckPricingDB. The OkOnly default makes Paint draw nothing before the
	''' first check.
	''' </summary>
	Private m_imageToDisplay As MsgBoxStyle = MsgBoxStyle.OkOnly

#Region "Properties"
	Public ReadOnly Property DrawingsFolder() As String
		Get
			DrawingsFolder = msDrawingsFolder
		End Get
	End Property
	Public ReadOnly Property MIDEVIOEngineDB() As String
		Get
			MIDEVIOEngineDB = msMIDEVIOEngineDB
		End Get
	End Property
#End Region

#Region "Procedures"
	''' <summary>
	''' Call this before the form is shown. The Load check compares the text box against
	''' msMIDEVIOEngineDB, so the restart notice depends on this value.
	''' </summary>
	Public Sub InitializeObject(ByVal isCaption As String, _
															ByVal isDrawingsFolder As String, _
															ByVal isMIDEVIOEngineDB As String)
		msCaption = isCaption
		msDrawingsFolder = isDrawingsFolder
		msMIDEVIOEngineDB = isMIDEVIOEngineDB

		Text = msCaption
		txtDrawings.Text = msDrawingsFolder
		txtPricingDatabase.Text = msMIDEVIOEngineDB

	End Sub
#End Region
#Region "Functions"
	''' <summary>
	''' Checks run in a fixed order and the first failure wins. For example, a path that exists and
	''' opens but differs from msMIDEVIOEngineDB gives Information with the restart text, so the
	''' network-path note only appears when the path is unchanged. A local, valid, unchanged path
	''' gives OkOnly, which hides the icon and shows no message box even when ibShowMsgBox is True.
	''' </summary>
	Private Function CheckPricingDB(Optional ByVal ibShowMsgBox As Boolean = False) As MsgBoxStyle
		On Error GoTo EH

		' Surrounding spaces are trimmed for the check, but cmdOK stores the untrimmed text box
		' value.
		Dim lsMIDEVIOEngineDB As String = Trim(txtPricingDatabase.Text)
		Dim iResponse As MsgBoxStyle

		If String.IsNullOrEmpty(lsMIDEVIOEngineDB) Then
			ToolTip1.SetToolTip(imgPricingDBInfo, My.Resources.I18nFOptionsCatalogAdvanced.NoDatabaseSpecified)
			iResponse = MsgBoxStyle.Exclamation

		ElseIf Not File.Exists(lsMIDEVIOEngineDB) Then
			ToolTip1.SetToolTip(imgPricingDBInfo, My.Resources.I18nFOptionsCatalogAdvanced.DatabaseDoesNotExist)
			iResponse = MsgBoxStyle.Exclamation

		ElseIf Not IsValidPricingDatabase(lsMIDEVIOEngineDB) Then
			ToolTip1.SetToolTip(imgPricingDBInfo, My.Resources.I18nFOptionsCatalogAdvanced.InvalidFileSelected)
			iResponse = MsgBoxStyle.Exclamation

		ElseIf Not FileFunctions.IsPathSamePath(lsMIDEVIOEngineDB, msMIDEVIOEngineDB) Then
			ToolTip1.SetToolTip(imgPricingDBInfo, _
													String.Format(My.Resources.I18nFOptionsCatalogAdvanced.NeedToRestart _
													, MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName))
			iResponse = MsgBoxStyle.Information

		ElseIf FileFunctions.IsPathNetPath(lsMIDEVIOEngineDB) Then
			ToolTip1.SetToolTip(imgPricingDBInfo, My.Resources.I18nFOptionsCatalogAdvanced.NetworkFileSelected)
			iResponse = MsgBoxStyle.Information

		Else
			iResponse = MsgBoxStyle.OkOnly

		End If

		' Saved for imgPricingDBInfo_Paint, which reads this field rather than the return value.
		m_imageToDisplay = iResponse
		With imgPricingDBInfo
			Select Case iResponse
				Case MsgBoxStyle.Information, MsgBoxStyle.Exclamation : .Visible = True
				Case Else : .Visible = False
			End Select
		End With

		' The message box reuses the tooltip text just set, with iResponse choosing its icon.
		If ibShowMsgBox And Not (MsgBoxStyle.OkOnly = iResponse) Then MsgBox(ToolTip1.GetToolTip(imgPricingDBInfo), iResponse)
		CheckPricingDB = iResponse
		Exit Function

' If ErrorIn returns rather than raising, the function result keeps its default of 0. That equals
' MsgBoxStyle.OkOnly, which cmdOK treats as passing.
EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.CheckPricingDB(ibShowMsgBox)", ibShowMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		Exit Function

	End Function
	''' <summary>
	''' Two-step Jet open test. The first open has no password. If that open succeeds, the result is
	''' False. An OleDbException whose message is exactly "Not a valid password." keeps it True, and
	''' any other OleDbException makes it False. Only a file still True is opened again with the
	''' password in the connection string, and a failure there gives False. Non-OleDb exceptions are
	''' rethrown to the caller.
	''' </summary>
	Private Function IsValidPricingDatabase(ByVal sDBPath As String) As Boolean
		Dim cnn As OleDbConnection = New OleDbConnection
		Dim sConnectionString As String
		Dim bvalid As Boolean = True

		Try
			'original connection string used by QQ in 2008 and earlier during the development of 2009
			sConnectionString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}", sDBPath)
			cnn.ConnectionString = sConnectionString
			cnn.Open()
			bvalid = False
		Catch ex As OleDbException
			Select Case ex.Message
				Case "Not a valid password."
				Case Else : bvalid = False
			End Select
		Catch ex As Exception
			Throw
		Finally
			' Closes the first attempt before the same connection object is reused with a new
			' connection string.
			If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
				cnn.Close()
			End If
		End Try

		If bvalid Then
			Try
				'since 2009 beta - the pricing database has a password set to it for access.
				sConnectionString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}", sDBPath) & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
				cnn.ConnectionString = sConnectionString
				cnn.Open()
			Catch ex As OleDbException
				'return false if already set
				bvalid = False
			Catch ex As Exception
				Throw
			End Try
		End If

		' Closes the connection left open by a successful second attempt and releases it.
		If Not cnn Is Nothing Then
			cnn.Close()
			cnn.Dispose()
			cnn = Nothing
		End If
		Return bvalid

	End Function
#End Region

#Region "Events" '================================ BEGIN: EVENTS ====================================================================
	''' <summary>
	''' Selects the whole text of the focused text box. The selection is skipped when
	''' ControlFunctions.GetButtonKeyState reports the &amp;H8000 bit set, so entering the box under
	''' that state keeps the caret where it lands.
	''' </summary>
	Private Sub SelectText()

		On Error GoTo EH

		Select Case True
			Case ActiveControl Is Nothing : Exit Sub
			Case Not TypeOf ActiveControl Is TextBox : Exit Sub

			Case 0 = (ControlFunctions.GetButtonKeyState() And &H8000)
				With CType(ActiveControl, TextBox)
					.SelectionStart = 0
					.SelectionLength = Len(.Text)
				End With
		End Select

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.SelectText", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo EH

		' Fields are left as InitializeObject set them, so the properties still return the
		' caller's values.
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.cmdCancel_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdFindDrawingsFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindDrawingsFolder.Click
		On Error GoTo EH

		Dim dlgFind As FolderBrowserDialog
		dlgFind = New FolderBrowserDialog
		With dlgFind
			.Description = "Select the folder for finding window and door drawings:"
			' Starts the browser at the typed folder when it exists, otherwise at the application
			' directory.
			If Directory.Exists(txtDrawings.Text) Then
				.SelectedPath = txtDrawings.Text
			Else
				.SelectedPath = My.Application.Info.DirectoryPath
			End If
			If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
				txtDrawings.Text = .SelectedPath
			End If
		End With

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.cmdFindDrawingsFolder_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdFindPricingDB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindPricingDB.Click
		On Error GoTo EH

		Dim dlgFind As OpenFileDialog
		dlgFind = New OpenFileDialog
		With dlgFind
			.Title = "Open Pricing Database"
			.Filter = "Databases (*.mdb)|*.mdb|All files (*.*)|*.*"
			.CheckFileExists = True

			' A non-empty path seeds the dialog's file name, and InitialDirectory is used only
			' when the box is empty.
			If Not String.IsNullOrEmpty(txtPricingDatabase.Text) Then
				.FileName = txtPricingDatabase.Text
			Else
				.InitialDirectory = My.Application.Info.DirectoryPath
			End If

			If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
				txtPricingDatabase.Text = .FileName
				' Places the caret at the end so the file name part of a long path is visible.
				txtPricingDatabase.SelectionStart = Len(.FileName)
			End If
		End With
		' Runs even when the dialog is cancelled, so the indicator always matches the text box.
		CheckPricingDB()

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.cmdFindPricingDB_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo EH

		' Fires the Validating handlers of child controls, which may show the missing-folder
		' message. The decision below rests on CheckPricingDB alone.
		ValidateChildren()

		Select Case True
			' Only Exclamation blocks closing. Information levels such as restart or network notes
			' show their message and still accept the values.
			Case CheckPricingDB(True) = MsgBoxStyle.Exclamation : txtPricingDatabase.Focus()
			Case Else
				msDrawingsFolder = txtDrawings.Text
				msMIDEVIOEngineDB = txtPricingDatabase.Text
				DialogResult = System.Windows.Forms.DialogResult.OK
				Me.Close()
		End Select

		Exit Sub

EH:
		Select Case Err.Number
			Case 380 'Cancel validation button clicked
			Case Else
				If HuntERR31.HuntERR31.ErrMustStop() Then Resume
				HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.cmdOK_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
				ErrorFunctions.HandleError(True, Nothing)
		End Select
		Exit Sub

	End Sub

	Private Sub FOptionsCatalogAdvanced_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo EH

		' Needs InitializeObject to have filled txtPricingDatabase and msMIDEVIOEngineDB first, or
		' an empty path is reported.
		CheckPricingDB()

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.Form_Load", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

#Region "Validation"

	Private Sub txtDrawings_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDrawings.Enter
		On Error GoTo EH

		' With the browse button not causing validation, clicking it while this box has focus
		' opens the folder dialog instead of the missing-folder message. Leave restores the
		' setting.
		cmdFindDrawingsFolder.CausesValidation = False
		SelectText()

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.txtDrawings_GotFocus", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

	Private Sub txtDrawings_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDrawings.Leave
		On Error GoTo EH

		cmdFindDrawingsFolder.CausesValidation = True
		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.txtDrawings_LostFocus", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

	''' <summary>
	''' Cancels the focus change and shows a message whenever the text is not an existing directory,
	''' including an empty box.
	''' </summary>
	Private Sub txtDrawings_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDrawings.Validating
		On Error GoTo EH

		Dim Cancel As Boolean = eventArgs.Cancel
		With txtDrawings
			Select Case True
				Case Directory.Exists(.Text)
				Case Else
					MsgBox(My.Resources.I18nFOptionsCatalogAdvanced.mc_MsgMissingFolder, MsgBoxStyle.Exclamation)
					Cancel = True
			End Select
		End With
		eventArgs.Cancel = Cancel

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.txtDrawings_Validate(KeepFocus)", Cancel, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub


	Private Sub txtPricingDatabase_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPricingDatabase.Enter
		On Error GoTo EH
		SelectText()
		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.txtPricingDatabase_GotFocus", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub

	''' <summary>
	''' Only refreshes the indicator. Cancel is written back unchanged, so a bad database path never
	''' holds focus here; the block happens in cmdOK.
	''' </summary>
	Private Sub txtPricingDatabase_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtPricingDatabase.Validating
		On Error GoTo EH

		Dim Cancel As Boolean = eventArgs.Cancel
		CheckPricingDB()
		eventArgs.Cancel = Cancel

		Exit Sub

EH:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FOptionsCatalogAdvanced.txtPricingDatabase_Validate(KeepFocus)", Cancel, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
		Exit Sub

	End Sub
#End Region

	''' <summary>
	''' Draws the system icon matching the last CheckPricingDB level, scaled to the picture box
	''' client size. Any other level clears the box to transparent.
	''' </summary>
	Private Sub imgPricingDBInfo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles imgPricingDBInfo.Paint
		Dim displayIcon As Icon = Nothing
		Dim pb As PictureBox = DirectCast(sender, PictureBox)
		Select Case m_imageToDisplay
			Case MsgBoxStyle.Information : displayIcon = New Icon(SystemIcons.Information, pb.ClientSize)
			Case MsgBoxStyle.Exclamation : displayIcon = New Icon(SystemIcons.Exclamation, pb.ClientSize)
		End Select
		If displayIcon IsNot Nothing Then
			e.Graphics.DrawIcon(displayIcon, pb.ClientRectangle)
		Else
			e.Graphics.Clear(Color.Transparent)
		End If
	End Sub
#End Region '================================ END: EVENTS ======================================================================

End Class
