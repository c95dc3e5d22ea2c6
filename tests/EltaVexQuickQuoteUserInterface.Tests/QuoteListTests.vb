Imports System.IO
Imports System.Text.RegularExpressions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' The quote list (FOpenQuotes) that FMain opens, on the session as the start builds it, with two
''' quotes saved through the order engine before FMain shows: Harbor Homes's with its building and
''' construction type, and Pine Ridge's without a building type, so that it has no project row and
''' the list's join reads that row's columns empty. Each job starts from the list's menus.
''' </summary>
Public Class QuoteListTests

    Private m_harbor As String
    Private m_pine As String

    Private Function SessionWithTwoQuotes() As ProgramSession
        Return New ProgramSession(register:=
            Sub(window)
                Dim quotes As IQuoteCollection = QQContainer.OrderEngine.Quotes
                m_harbor = quotes.Add(SoldName:="Harbor Homes", ConstructionType:=ConstructionTypes.NewConstruction, BuildingType:=BuildingTypes.Residential).QuoteNumber
                m_pine = quotes.Add(SoldName:="Pine Ridge").QuoteNumber
                Find(Of Button)(window, "uxCloseButton").PerformClick()
            End Sub)
    End Function

    Friend Shared Function QuoteList(session As ProgramSession) As Form
        Return session.Main.MdiChildren.Single(Function(child) child.GetType().Name = "FOpenQuotes")
    End Function

    ''' <summary>Clicks the quote's row as a user does: it alone is selected, then the mouse is let go.</summary>
    Friend Shared Sub ClickQuote(list As Form, quoteNumber As String)
        Dim quotes As ListView = Find(Of ListView)(list, "uxQuotesListView")
        quotes.SelectedItems.Clear()
        quotes.Items("#" & quoteNumber).Selected = True
        quotes.FocusedItem = quotes.Items("#" & quoteNumber)
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(quotes, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>Clicks the list's menu item, in FMain's menu where the list's menu is merged into it.</summary>
    Friend Shared Sub ClickMenu(list As Form, name As String)
        Dim item As ToolStripItem = If(CatalogDataTests.MenuItem(list.MdiParent.MainMenuStrip.Items, name), CatalogDataTests.MenuItem(list.MainMenuStrip.Items, name))
        item.PerformClick()
    End Sub

    <Fact>
    Public Sub TheListShowsBothQuotes()
        Using session As ProgramSession = SessionWithTwoQuotes()
            Dim quotes As ListView = Find(Of ListView)(QuoteList(session), "uxQuotesListView")
            Assert.Equal({m_harbor, m_pine}.OrderBy(Function(n) n), quotes.Items.Cast(Of ListViewItem)().Select(Function(row) row.Text).OrderBy(Function(n) n))
            Assert.Equal("Pine Ridge", quotes.Items("#" & m_pine).SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenShowsTheQuoteInFQuote()
        Using session As ProgramSession = SessionWithTwoQuotes()
            Dim list As Form = QuoteList(session)
            ClickQuote(list, m_harbor)
            ClickMenu(list, "uxFileOpenMenuItem")
            Dim quote As Form = session.Main.MdiChildren.Single(Function(child) child.GetType().Name = "FQuote")
            Assert.Contains(m_harbor, quote.Text)
            Assert.Equal("Harbor Homes", Find(Of ComboBox)(quote, "uxSoldToCustomerNameComboBox").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Tools > Archive with three quotes of one project selected, the last of which another
    ''' workstation on the quotes database has deleted since the list showed it: the quotes as the
    ''' program reads them again lack it, while its row stays. The archive offers the project's name.
    ''' </summary>
    <Fact>
    Public Sub ArchiveOffersTheProjectsNameWhenASelectedQuoteIsGone()
        Using session As New ProgramSession(register:=
            Sub(window)
                For Each i As Integer In {1, 2, 3}
                    QQContainer.OrderEngine.Quotes.Add(SoldName:="Lakeside Builders", Project:="Lakeside")
                Next
                Find(Of Button)(window, "uxCloseButton").PerformClick()
            End Sub)
            Dim list As Form = QuoteList(session)
            ClickMenu(list, "uxEditSelectAllMenuItem")
            Dim selected As ListView.SelectedListViewItemCollection = Find(Of ListView)(list, "uxQuotesListView").SelectedItems
            Assert.Equal(3, selected.Count)
            session.OrderEngine.Quotes.Remove(selected(2).Text)
            Dim shown As New List(Of String)
            Using answer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler answer.Tick,
                    Sub()
                        For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso (f.GetType().Name = "FError" OrElse ButtonWithText(f, "Cancel") IsNot Nothing)).ToList()
                            shown.Add(CatalogDataTests.LabelText(open))
                            If open.GetType().Name = "FError" Then open.DialogResult = DialogResult.OK Else ButtonWithText(open, "Cancel").PerformClick()
                        Next
                    End Sub
                answer.Start()
                ClickMenu(list, "uxToolsArchiveMenuItem")
            End Using
            Assert.Contains("""Lakeside.qqe""", Assert.Single(shown))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksForTheQuotesAndRemovesTheQuoteFromTheDatabase()
        Using session As ProgramSession = SessionWithTwoQuotes()
            Dim list As Form = QuoteList(session)
            Dim question As String = Nothing
            Dim answer As Func(Of String, Action(Of Form)) =
                Function(button) Sub(box)
                                     question = CatalogDataTests.LabelText(box)
                                     ButtonWithText(box, button).PerformClick()
                                 End Sub
            ' Both quotes: the question lists their numbers, and No keeps them.
            ClickQuote(list, m_pine)
            Find(Of ListView)(list, "uxQuotesListView").Items("#" & m_harbor).Selected = True
            Application.DoEvents()
            WhenShown("Yes", answer("No"))
            ClickMenu(list, "uxFileDeleteMenuItem")
            Assert.Contains(m_pine, question)
            Assert.Contains(m_harbor, question)

            ClickQuote(list, m_pine)
            For Each name As String In {"uxFileExportMenuItem", "uxFilePrintMenuItem", "uxFileDeleteMenuItem", "uxToolsArchiveMenuItem", "uxToolsUnlockMenuItem", "uxToolsRepriceMenuItem"}
                Assert.NotEmpty(CatalogDataTests.MenuItem(session, list, name).Text)
            Next
            WhenShown("Yes", answer("Yes"))
            ClickMenu(list, "uxFileDeleteMenuItem")
            Assert.Contains(m_pine, question)
            Assert.DoesNotContain(m_harbor, question)
            session.OrderEngine.Quotes.LoadQuotes()
            Assert.False(session.OrderEngine.Quotes.Contains(m_pine))
            Assert.True(session.OrderEngine.Quotes.Contains(m_harbor))
            Assert.False(Find(Of ListView)(list, "uxQuotesListView").Items.ContainsKey("#" & m_pine))
        End Using
    End Sub

    <Fact>
    Public Sub TheQuotesAreExportedToAQqeFile()
        Using session As ProgramSession = SessionWithTwoQuotes()
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", session.Home)
            Dim done As String = Nothing
            WhenShown("FExportQQEFile", Sub(window)
                                            WhenShown("MessageBoxForm", Sub(box)
                                                                            done = MessageText(box)
                                                                            box.Close()
                                                                        End Sub)
                                            Try
                                                Find(Of Button)(window, "btnExportQuotes").PerformClick()
                                            Catch ex As ArgumentException When ex.Message = "Cannot find the specified file"
                                                ' Showing the folder in Windows Explorer (explorer.exe) is all that this machine lacks.
                                            End Try
                                        End Sub)
            ClickMenu(QuoteList(session), "uxHelpExportToQQL")
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
            Assert.Equal("Creation of QQL Migration file complete!", done)
            Assert.True(File.Exists(Path.Combine(session.Home, "QQMigrationToQQL", "QQLMigration.qqe")))
        End Using
    End Sub

    ''' <summary>
    ''' Tools > Database > Back up address book, on an external address book (a copy of the quotes
    ''' database template) that has never been backed up: the file window is offered, and cancelled
    ''' there; nothing was tried, so no message says that the backup failed.
    ''' </summary>
    <Fact>
    Public Sub TheAddressBookBackupIsOfferedAndCancelled()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim addressBook As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".mdb")
        File.Copy(Path.Combine(folder, "build", "app", "qqdata.proto"), addressBook)
        Try
            Using session As New ProgramSession(ini:="[Databases]" & vbLf & "UseExternalAddressBook=1" & vbLf & "CustomerDB=" & addressBook & vbLf)
                Dim asked As Boolean = False
                Dim shown As New List(Of String)
                Using answer As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler answer.Tick,
                        Sub()
                            For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f IsNot session.Main AndAlso Not f.IsMdiChild).ToList()
                                If open.GetType().Name = "DialogForm" Then
                                    asked = True
                                    ButtonWithText(open, "Cancel").PerformClick()
                                Else
                                    shown.Add(MessageText(open) & " " & CatalogDataTests.LabelText(open))
                                    open.Close()
                                End If
                            Next
                        End Sub
                    answer.Start()
                    ClickMenu(QuoteList(session), "uxToolsDatabaseBackupAddressBookMenuItem")
                End Using
                Assert.True(asked, String.Join("|", shown))
                Assert.Empty(shown)
            End Using
        Finally
            File.Delete(addressBook)
        End Try
    End Sub

    <Fact>
    Public Sub TechSupportMailCarriesThisRunsLogAndSettings()
        Using session As ProgramSession = SessionWithTwoQuotes()
            Dim mailDir As String = Path.Combine(session.Home, "mail")
            Directory.CreateDirectory(mailDir)
            Environment.SetEnvironmentVariable("QQ_MAIL_DIR", mailDir)
            ClickMenu(QuoteList(session), "uxHelpTechSupportSendEmailMenuItem")
            Environment.SetEnvironmentVariable("QQ_MAIL_DIR", Nothing)

            Dim attached As New Dictionary(Of String, String)
            For Each part As Match In Regex.Matches(File.ReadAllText(Directory.GetFiles(mailDir, "*.eml").Single()), "filename=""([^""]*)""\r\nContent-Transfer-Encoding: base64\r\n\r\n([A-Za-z0-9+/=\r\n]*)")
                attached(part.Groups(1).Value) = Text.Encoding.UTF8.GetString(Convert.FromBase64String(part.Groups(2).Value))
            Next
            Dim log As String = Path.Combine(session.Home, "Northwind", "Quick Quote 2", "QuickQuote.exe.log")
            Assert.StartsWith(File.ReadLines(log).First(), attached("QuickQuote.exe.log"))
            Assert.Contains("---------------- Starting MIDEVIO -------------", attached("QuickQuote.exe.log"))
            Assert.Contains("UserName=Tester", attached("MIDEVIO.INI"))
        End Using
    End Sub

    <Fact>
    Public Sub TheStartsCheckAndCheckForUpdatesRunTheUpdatersCopy()
        ' A new user's update check, under the machine's culture (the invariant one here).
        Using session As New ProgramSession()
            Dim list As Form = QuoteList(session)
            Dim log As String = Path.Combine(session.Home, "QQAutoUpdate.exe.log")
            ' The start's check (/check) asks the service, finds nothing on the proxy's port and ends.
            Assert.True(WaitFor(Function() Updaters().Length = 0 AndAlso File.Exists(log) AndAlso File.ReadAllText(log).Contains("Checking for updates[end]")))
            Assert.True(session.Main.Visible AndAlso list.Visible)

            ClickMenu(list, "uxHelpCheckForUpdatesMenuItem")
            Assert.True(WaitFor(Function() File.ReadAllText(log).Contains("OnMainFormShown[show window?]")))
            Dim updater As Process = Updaters().Single()
            Assert.DoesNotContain(" FATAL ", File.ReadAllText(log))
            Assert.False(updater.HasExited)
            updater.Kill()
        End Using
    End Sub

End Class
