Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports EltaVex.QuickQuote.UserInterface.Tests.QuoteListTests
Imports Xunit

''' <summary>
''' The network quotes database, chosen in Options' file locations (FSqlLoginInfo), on the SQL
''' Server stand-in (stubs/SqlServer) that each test starts on a port of its own: the user qq and
''' the database Quotes, the quotes database that the session's program made from its template and
''' brought up to date, as an administrator puts it on the server.
''' </summary>
Public Class NetworkDatabaseTests
    Implements IDisposable

    Private ReadOnly m_unexpected As New List(Of String)
    Private m_server As Process
    Private m_folder As String
    Private m_port As Integer

    Private Sub StartServer(session As ProgramSession)
        m_folder = Path.Combine(session.Home, "sqlserver")
        Directory.CreateDirectory(m_folder)
        File.WriteAllText(Path.Combine(m_folder, "users.txt"), "qq|secret" & vbLf)
        File.Copy(session.Settings.MIDEVIOOrderEngineMDB, Path.Combine(m_folder, "Quotes.mdb"))
        m_port = FreePort()
        m_server = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(session.App, "SqlServerStandIn.exe")}"" {m_port} ""{m_folder}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        m_server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_server IsNot Nothing AndAlso Not m_server.HasExited Then m_server.Kill()
        m_server?.WaitForExit()
    End Sub

    ''' <summary>
    ''' Tools > Options > File locations > the network database button: the stand-in's address, the
    ''' database Quotes, SQL authentication as qq; Test connection, then OK or Cancel there and in
    ''' Options. For OK, Options is first opened and left on File locations, where it opens again:
    ''' the licence panel, which refuses OK for a customer number that no licence validates, stays
    ''' closed. Without a password, the network database is unticked instead, with no test. Returns
    ''' Test connection's message.
    ''' </summary>
    Private Function ChooseNetworkDatabase(session As ProgramSession, password As String, ok As Boolean) As String
        Dim fileLocations As Action(Of Form) =
            Sub(options)
                Dim tree As TreeView = Find(Of TreeView)(options, "uxOptionsTreeView")
                tree.SelectedNode = tree.Nodes.Find("FileLocationsOptionsPanel", True).First()
            End Sub
        If ok Then
            WhenShown("FOptions",
                Sub(options)
                    fileLocations(options)
                    CloseOptions(options, "uxCancelButton")
                End Sub)
            ClickMenu(QuoteList(session), "uxToolsOptionsMenuItem")
        End If
        Dim message As String = Nothing
        WhenShown("FOptions",
            Sub(options)
                If Not ok Then fileLocations(options)
                WhenShown("FSqlLoginInfo",
                    Sub(login)
                        Dim finish As Action(Of Form) =
                            Sub(again)
                                WhenShown("FOptions", Sub(back) CloseOptions(back, If(ok, "uxOkButton", "uxCancelButton")))
                                Find(Of Button)(again, If(ok, "uxOkButton", "uxCancelButton")).PerformClick()
                            End Sub
                        Find(Of CheckBox)(login, "uxUseNetworkDbCheckBox").Checked = password IsNot Nothing
                        If password Is Nothing Then
                            finish(login)
                            Return
                        End If
                        Find(Of RadioButton)(login, "uxAuthenticationSqlRadioButton").Checked = True
                        Find(Of TextBox)(login, "uxServerNameTextBox").Text = $"127.0.0.1,{m_port}"
                        Find(Of TextBox)(login, "uxDatabaseNameTextBox").Text = "Quotes"
                        Find(Of TextBox)(login, "uxUserNameTextBox").Text = "qq"
                        Find(Of TextBox)(login, "uxPasswordTextBox").Text = password
                        WhenShown("Form",
                            Sub(box)
                                message = CatalogDataTests.LabelText(box)
                                ButtonWithText(box, "OK").PerformClick()
                                WhenShown("FSqlLoginInfo", finish)
                            End Sub)
                        Find(Of Button)(login, "uxTestConnectionButton").PerformClick()
                    End Sub)
                Find(Of Button)(options, "uxNetworkDbButton").PerformClick()
            End Sub)
        ClickMenu(QuoteList(session), "uxToolsOptionsMenuItem")
        Return message
    End Function

    ''' <summary>Closes Options with the button; Mono's Close validates every box, and the empty update folder is reported.</summary>
    Private Shared Sub CloseOptions(options As Form, button As String)
        WhenShown("Form", Sub(missing) ButtonWithText(missing, "OK").PerformClick())
        Find(Of Button)(options, button).PerformClick()
    End Sub

    ''' <summary>A new quote with a casement line, and the lines that the given database file (by default the local one) holds of it.</summary>
    Private Function CasementQuote(session As ProgramSession, Optional database As String = Nothing) As (Window As Form, Lines As String())
        Dim quoteWindow As Form = CatalogDataTests.NewQuote(session)
        CatalogDataTests.Drive(CatalogDataTests.ItemSteps("Casement Window", "CS2436").ToList(), {"FItem"}, m_unexpected)
        Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("W").PerformClick()
        Return (quoteWindow, CatalogDataTests.SavedLines(session, quoteWindow, database).Select(Function(l) CStr(l("GenericCode"))).ToArray())
    End Function

    <Fact>
    Public Sub OptionsSwitchesTheRunningProgramToTheNetworkDatabaseAndBack()
        Using session As New ProgramSession()
            StartServer(session)
            Dim server As String = Path.Combine(m_folder, "Quotes.mdb")
            Assert.Contains("Connection successful", ChooseNetworkDatabase(session, "secret", True))

            ' With no restart, a casement on a new quote is saved on the server.
            Dim networkQuote = CasementQuote(session, server)
            Dim quoteNumber As String = CType(CatalogDataTests.Member(networkQuote.Window, "m_quote"), IQuote).QuoteNumber
            Assert.Equal({"CSMT"}, networkQuote.Lines)
            Assert.Empty(CatalogDataTests.SavedLines(session, networkQuote.Window))

            ' Closed, listed from the server, and opened again from the list with its line.
            CatalogDataTests.MenuItem(session, networkQuote.Window, "uxQuoteCloseMenuItem").PerformClick()
            Dim list As Form = QuoteList(session)
            ClickMenu(list, "uxViewRefreshMenuItem")
            ClickQuote(list, quoteNumber)
            ClickMenu(list, "uxFileOpenMenuItem")
            Dim reopened As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FQuote")
            Assert.Equal(1, CType(CatalogDataTests.Member(reopened, "m_quote"), IQuote).Details.Count)
            Assert.True(WaitFor(Function() CBool(CatalogDataTests.Member(reopened, "m_formLoaded"))))
            CatalogDataTests.MenuItem(session, reopened, "uxQuoteCloseMenuItem").PerformClick()

            ' The network database unticked: the next quote is in the local database again (its number
            ' is the server's quote's, each database numbering its own).
            ChooseNetworkDatabase(session, Nothing, True)
            Dim localQuote = CasementQuote(session)
            Assert.Equal({"CSMT"}, localQuote.Lines)
            Assert.Empty(m_unexpected)
        End Using
    End Sub

    ''' <summary>Test connection refuses a wrong password, and a server that is not running, with the code's own message.</summary>
    <Theory>
    <InlineData(True, "The login information is incorrect")>
    <InlineData(False, "A connection to the server could not be established.")>
    Public Sub TestConnectionRefuses(serverRunning As Boolean, refusal As String)
        Using session As New ProgramSession()
            If serverRunning Then StartServer(session) Else m_port = FreePort()
            Assert.Contains(refusal, ChooseNetworkDatabase(session, "wrong", False))
            Assert.False(session.Settings.UseNetworkDB)
        End Using
    End Sub
End Class
