' Declares an enumerable list of messages that grows through Add and is searched by message text
' with Contains.
Namespace Interfaces.Attributer
    Public Interface IDotpMessageList
        Inherits IEnumerable(Of IDotpMessage)

#Region "Add"

        Sub Add(message As String, title As String, isAlertBox As Boolean, alertBoxType As String, FileType As String, FileName As String)
        ''' <summary>
        ''' This shorter Add leaves out FileType and FileName.
        ''' </summary>
        Sub Add(message As String, title As String, isAlertBox As Boolean, alertBoxType As String)

#End Region

#Region "Contains"

        Function Contains(message As String) As Boolean

#End Region

    End Interface
End Namespace
