' Bar editor: ShowEditor opens it, optionally over an owner window, and ExportDir is a read-write
' path. DrawingNameChanged passes an args object with a Cancelled flag.
Namespace Interfaces.BLDraw
	Public Interface IBEBarEditorEngine
		Event DrawingNameChanged(sender As Object, e As IBEBarEditorEngineEventArgs)

		Sub ShowEditor()
		Sub ShowEditor(owner As System.Windows.Forms.IWin32Window)

		Property ExportDir As String
	End Interface

	Public Interface IBEBarEditorEngineEventArgs
		ReadOnly Property Cancelled As Boolean
	End Interface
End Namespace
