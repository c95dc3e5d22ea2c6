Imports System.IO
Imports Xunit

''' <summary>
''' Mail sent through 016's EmailFunctions (Simple MAPI), found as an .eml in the stand-in's mail
''' folder (QQ_MAIL_DIR).
''' </summary>
Public Class MailTests
    Implements IDisposable

    Private ReadOnly m_folder As New MailFolder()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_folder.Dispose()
    End Sub

    <Fact>
    Public Sub CoreSendsMailWithAttachments()
        Dim quote As String = m_folder.File("Quote 42.pdf", "quote text")
        Dim order As String = m_folder.File("order.qqe", "order text")

        ' recipients split at "," and ";"; a file that does not exist is left out
        Assert.True(EltaVex.QuickQuote.EmailFunctions.SendEmail("a@x.example;b@x.example", "Re: your quote 42", {quote, order, m_folder.File("gone.txt")}, False))

        Dim eml As String = File.ReadAllText(Assert.Single(m_folder.Mails()))
        Assert.Contains("To: a@x.example," & vbCrLf & " b@x.example" & vbCrLf, eml)
        Assert.Contains("Subject: Re: your quote 42" & vbCrLf, eml)
        Dim files As Dictionary(Of String, String) = MailFolder.Attachments(eml)
        Assert.Equal(2, files.Count)
        Assert.Equal("quote text", files("Quote 42.pdf"))
        Assert.Equal("order text", files("order.qqe"))
    End Sub

End Class
