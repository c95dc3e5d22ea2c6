' Declares a read-only message record holding its text, title, alert-box flag and type, and a file
' type and name.
Namespace Interfaces.Attributer
    Public Interface IDotpMessage

        ReadOnly Property Message() As String
        ReadOnly Property IsAlertBox() As Boolean
        ReadOnly Property AlertBoxType() As String
        ReadOnly Property Title() As String
        ReadOnly Property FileType() As String
        ReadOnly Property FileName() As String

    End Interface
End Namespace
