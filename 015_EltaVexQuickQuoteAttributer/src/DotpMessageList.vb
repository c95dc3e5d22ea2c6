' Collects DotpMessage objects and lets code that knows only IDotpMessageList add messages, test
' whether one is present, and enumerate them as IDotpMessage.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Public Class DotpMessageList
	Inherits List(Of DotpMessage)
	Implements IDotpMessageList

	Private Sub Attributer_IDotpMessageList_Add(message As String, title As String, isAlertBox As Boolean, alertBoxType As String, fileType As String, fileName As String) Implements Interfaces.Attributer.IDotpMessageList.Add
		Me.Add(New DotpMessage(message, title, isAlertBox, alertBoxType, fileType, fileName))
	End Sub
	Private Sub Attributer_IDotpMessageList_Add(message As String, title As String, isAlertBox As Boolean, alertBoxType As String) Implements Interfaces.Attributer.IDotpMessageList.Add
		Me.Add(New DotpMessage(message, title, isAlertBox, alertBoxType))
	End Sub
	''' <summary>
	''' Compares only the message text, ordinally and ignoring case. For example, "Done" counts as
	''' present when "DONE" was added, even if the title or alert type differs.
	''' </summary>
	Private Function Attributer_IDotpMessageList_Contains(message As String) As Boolean Implements Interfaces.Attributer.IDotpMessageList.Contains
		Dim matches = From item In Me Where String.Equals(item.Message, message, StringComparison.OrdinalIgnoreCase)
		Return matches.Count > 0
	End Function

	Private Function Attributer_IDotpMessageList_GetEnumerator() As IEnumerator(Of Interfaces.Attributer.IDotpMessage) Implements IEnumerable(Of Interfaces.Attributer.IDotpMessage).GetEnumerator
		' The cast works through the covariance of IEnumerator(Of T), because DotpMessage
		' implements IDotpMessage.
		Return DirectCast(Me.GetEnumerator, IEnumerator(Of Interfaces.Attributer.IDotpMessage))
	End Function
End Class
