Imports CustomControls.TaskDialog

Public Class FConfigure

	Public Property ExportPath As String

	''' <summary>
	''' Seeding the text box shows the saved path when the dialog reopens. ExportPath keeps the
	''' passed value unless OK succeeds.
	''' </summary>
	Public Sub New(ByVal exportPath As String)
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Store the export path.
		Me.ExportPath = exportPath
		Me.uxExportPathTextBox.Text = exportPath
	End Sub

	Private Sub uxExportPathBrowseButton_Click(sender As Object, e As EventArgs) Handles uxExportPathBrowseButton.Click
		' Show a folder browser so the user can select an export path for WeldeRio.
		Using folderDialog As New FolderBrowserDialog
			folderDialog.RootFolder = System.Environment.SpecialFolder.Desktop
			' Browsing starts from whatever is currently typed in the text box.
			folderDialog.SelectedPath = Me.uxExportPathTextBox.Text
			folderDialog.ShowNewFolderButton = True

			If folderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
				Me.uxExportPathTextBox.Text = folderDialog.SelectedPath
			End If
		End Using
	End Sub

	Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
		Me.ValidateChildren()
		' When the folder does not exist, DialogResult stays unset, so the dialog remains open for
		' correction.
		If Not IO.Directory.Exists(Me.uxExportPathTextBox.Text) Then
			TaskDialog.Show("You must select a valid folder to export to.", MsgBoxStyle.Information)
		Else
			Me.ExportPath = Me.uxExportPathTextBox.Text
			Me.DialogResult = Windows.Forms.DialogResult.OK
			Me.Close()
		End If
	End Sub

	Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
End Class
