' Writes a list of customers to a CSV or text file the user picks. Export formats every row in
' memory first and only then calls GetFilePath, so the save dialog appears after formatting and
' nothing is written if the user cancels.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Public NotInheritable Class ContactListExporter

    Private Sub New()
    End Sub

    Private Shared Function GetFilePath() As String
        Dim filePath As String

        Using saveFileDialog As New SaveFileDialog
            saveFileDialog.Filter = "CSV File|*.csv|Text File|*.txt"

            Dim response As DialogResult = saveFileDialog.ShowDialog

            If response = DialogResult.OK OrElse response = DialogResult.Yes Then
                filePath = saveFileDialog.FileName
            Else
                ' An empty path tells Export that the user cancelled.
                filePath = String.Empty
            End If
        End Using

        Return filePath
    End Function

    ''' <summary>
    ''' Doubles embedded quotes, so Smith "Jr" becomes Smith ""Jr"" inside its quoted field;
    ''' Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function EscapeField(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("""", """""")
    End Function

    Public Shared Sub Export(ByVal contactList As List(Of ICustomer))
        Dim sb As New Text.StringBuilder
        Dim filePath As String

        Dim cust As ICustomer = Nothing

        For Each cust In contactList
            ' Each of the twelve fields is wrapped in quotes, and no header row is written.
            sb.AppendFormat("""{0}"",""{1}"",""{2}"",""{3}"",""{4}"",""{5}"",""{6}"",""{7}"",""{8}"",""{9}"",""{10}"",""{11}""", _
                                          EscapeField(cust.Name), EscapeField(cust.Contact), EscapeField(cust.Address), EscapeField(cust.City), EscapeField(cust.State), _
                                          EscapeField(cust.Zip), EscapeField(cust.Country), EscapeField(cust.Phone), EscapeField(cust.Fax), _
                                          EscapeField(cust.EMailAddress), EscapeField(cust.CellPhone), EscapeField(cust.EndCustomerID))
            sb.AppendLine()
        Next

        filePath = GetFilePath()

        If Not String.IsNullOrEmpty(filePath) Then
            File.WriteAllText(filePath, sb.ToString)
        End If
        sb = Nothing ' make memory available to garbage collector
    End Sub

End Class
