' Carries one message for the user: its text and title, whether it is an alert box and of which
' type, and optionally a file type and name. All values are fixed at construction and read through
' the IDotpMessage properties. DotpMessageList builds these through its interface Add overloads.
Imports EltaVex.QuickQuote.Interfaces

Public Class DotpMessage
	Implements Interfaces.Attributer.IDotpMessage

	Private m_message As String
	Private m_isAlertBox As Boolean
	Private m_alertBoxType As String
	Private m_title As String
	Private m_fileType As String
	Private m_fileName As String

	''' <summary>
	''' Stores all six values as given. None of them is checked, so Nothing or empty strings pass
	''' straight through to the properties.
	''' </summary>
	Public Sub New(ByVal message As String, ByVal title As String, ByVal isAlertBox As Boolean, ByVal alertBoxType As String, ByVal fileType As String, ByVal fileName As String)
		Me.m_message = message
		Me.m_title = title
		Me.m_isAlertBox = isAlertBox
		Me.m_alertBoxType = alertBoxType
		Me.m_fileType = fileType
		Me.m_fileName = fileName
	End Sub
	''' <summary>
	''' FileType and FileName stay Nothing with this constructor.
	''' </summary>
	Public Sub New(ByVal message As String, ByVal title As String, ByVal isAlertBox As Boolean, ByVal alertBoxType As String)
		Me.m_message = message
		Me.m_title = title
		Me.m_isAlertBox = isAlertBox
		Me.m_alertBoxType = alertBoxType
	End Sub

	Public ReadOnly Property Message As String Implements Interfaces.Attributer.IDotpMessage.Message
		Get
			Return Me.m_message
		End Get
	End Property

	Public ReadOnly Property Title As String Implements Interfaces.Attributer.IDotpMessage.Title
		Get
			Return Me.m_title
		End Get
	End Property

	Public ReadOnly Property IsAlertBox As Boolean Implements Interfaces.Attributer.IDotpMessage.IsAlertBox
		Get
			Return Me.m_isAlertBox
		End Get
	End Property

	Public ReadOnly Property AlertBoxType As String Implements Interfaces.Attributer.IDotpMessage.AlertBoxType
		Get
			Return Me.m_alertBoxType
		End Get
	End Property

	Public ReadOnly Property FileType As String Implements Interfaces.Attributer.IDotpMessage.FileType
		Get
			Return Me.m_fileType
		End Get
	End Property

	Public ReadOnly Property FileName As String Implements Interfaces.Attributer.IDotpMessage.FileName
		Get
			Return Me.m_fileName
		End Get
	End Property

End Class
