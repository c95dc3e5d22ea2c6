Imports System.IO
Imports Xunit

''' <summary>
''' The error-report program (004, QQErrorReport.exe) run as support asks a user to run it: it
''' mails the INI, the licence file that the INI names and the log to support.
''' </summary>
Public Class ErrorReportTests
    Implements IDisposable

    Private ReadOnly m_folder As New MailFolder()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_folder.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the program in the test folder (its switches are split at "/", so the paths are
    ''' relative) and returns its mail. The program then waits in its message box, so it is ended.
    ''' </summary>
    Private Function RunAndGetMail(switches As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QQErrorReport.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & switches)
        info.UseShellExecute = False
        info.WorkingDirectory = m_folder.Root
        info.EnvironmentVariables("QQ_MAIL_DIR") = m_folder.MailDir
        ' its own search for the INI and the logs looks in this user's application data
        info.EnvironmentVariables("HOME") = m_folder.Root
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(m_folder.Root, ".config")
        ' as README runs it: its folder names are written with backslashes
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            Dim deadline As Date = Now.AddSeconds(60)
            Do While m_folder.Mails().Length = 0 AndAlso Not p.HasExited AndAlso Now < deadline
                Threading.Thread.Sleep(200)
            Loop
            If Not p.HasExited Then p.Kill()
        End Using
        Return File.ReadAllText(Assert.Single(m_folder.Mails()))
    End Function

    <Fact>
    Public Sub SendsIniLicenceAndLog()
        m_folder.File("MIDEVIO.INI", "[Company Info]" & vbCrLf & "CustNum=C-1234" & vbCrLf & "[License]" & vbCrLf & "License=qq.lic" & vbCrLf)
        m_folder.File("qq.lic", "licence")
        m_folder.File("QuickQuote.log", "log line")

        Dim eml As String = RunAndGetMail("/INI=MIDEVIO.INI /LOG=QuickQuote.log")

        Assert.Contains("To: quickquotesupport@support.example" & vbCrLf, eml)
        Assert.Contains("Subject: Log File for ELTAVEX Quick Quote - Customer C-1234" & vbCrLf, eml)
        Dim files As Dictionary(Of String, String) = MailFolder.Attachments(eml)
        Assert.Equal({"MIDEVIO.INI", "qq.lic", "QuickQuote.log"}, files.Keys.ToArray())
        Assert.Equal("licence", files("qq.lic"))
        Assert.Equal("log line", files("QuickQuote.log"))
    End Sub

    <Fact>
    Public Sub MissingIniStillSendsTheLog()
        m_folder.File("QuickQuote.log", "log line")

        Dim eml As String = RunAndGetMail("/INI=missing.ini /LOG=QuickQuote.log")

        Assert.Contains("Subject: Log File for ELTAVEX Quick Quote - Customer " & vbCrLf, eml)
        Assert.Equal({"QuickQuote.log"}, MailFolder.Attachments(eml).Keys.ToArray())
    End Sub

    <Fact>
    Public Sub WithoutSwitchesSendsTheProgramsIniAndLog()
        Dim folder As String = Path.Combine(m_folder.Root, ".config", "Northwind", "Quick Quote 2")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "MIDEVIO.INI"), "[Company Info]" & vbCrLf & "CustNum=C-1234" & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "QuickQuote.exe.log"), "log line")

        Dim eml As String = RunAndGetMail(String.Empty)

        Assert.Contains("Subject: Log File for ELTAVEX Quick Quote - Customer C-1234" & vbCrLf, eml)
        Dim files As Dictionary(Of String, String) = MailFolder.Attachments(eml)
        Assert.Equal({"MIDEVIO.INI", "QuickQuote.exe.log"}, files.Keys.ToArray())
        Assert.Equal("log line", files("QuickQuote.exe.log"))
    End Sub

End Class
