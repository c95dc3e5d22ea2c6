Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

' QQ_MAIL_DIR is one setting for the whole process, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A temporary folder for one test, with the mail folder that the MAPI stand-in writes to.
''' </summary>
Public Class MailFolder
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "qqwin32-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly MailDir As String = Path.Combine(Root, "mail")

    Public Sub New()
        Directory.CreateDirectory(MailDir)
        Environment.SetEnvironmentVariable("QQ_MAIL_DIR", MailDir)
    End Sub

    Public Function File(name As String, Optional text As String = Nothing) As String
        Dim p As String = Path.Combine(Root, name)
        If text IsNot Nothing Then IO.File.WriteAllText(p, text)
        Return p
    End Function

    Public Function Mails() As String()
        Return Directory.GetFiles(MailDir, "*.eml")
    End Function

    ''' <summary>The attachments of a mail: file name to decoded text.</summary>
    Public Shared Function Attachments(eml As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(eml, "filename=""([^""]*)""\r\nContent-Transfer-Encoding: base64\r\n\r\n([A-Za-z0-9+/=\r\n]*)")
            result(m.Groups(1).Value) = Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(2).Value))
        Next
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("QQ_MAIL_DIR", Nothing)
        Directory.Delete(Root, True)
    End Sub
End Class
