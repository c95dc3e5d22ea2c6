' Tests of the Options dialog, opened from the quote list's Tools menu in a program session of
' their own. InOptions registers the work to run once FOptions shows and then clicks the menu.
' While that runs, a 50 ms timer closes every visible message box and records its text in
' m_messages, which the tests check afterwards along with the settings the session kept. SiteIdBox
' puts focus in the site ID box on the ROE transfer panel, so moving focus away afterwards runs
' that box's check.
Imports System.IO
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports EltaVex.QuickQuote.UserInterface.Tests.QuoteListTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ResourceStringTests
Imports Xunit

''' <summary>
''' Options, from the Tools menu of FMain's quote list, its panels worked through as a user does;
''' the message boxes that show meanwhile are noted and answered OK.
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Holds one entry for each message box that InOptions' timer closed, in the order they were
    ''' seen.
    ''' </summary>
    Private ReadOnly m_messages As New List(Of String)

    ''' <summary>Opens Options from the Tools menu and works on it while it shows.</summary>
    Private Sub InOptions(session As ProgramSession, work As Action(Of Form))
        ' A Windows Forms timer ticks on the message loop, so it keeps answering boxes while
        ' Options and its own dialogs are up. Disposing it at the end of the Using stops it once
        ' ClickMenu returns.
        Using answering As New Timer With {.Interval = 50}
            AddHandler answering.Tick,
                Sub()
                    ' ToList takes a copy first, because closing a form changes
                    ' Application.OpenForms while the loop runs.
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList()
                        m_messages.Add(MessageText(box))
                        box.Close()
                    Next
                End Sub
            answering.Start()
            ' The handler is registered before the click that shows Options; registered
            ' afterwards, the work would never run.
            WhenShown("FOptions", work)
            ClickMenu(QuoteList(session), "uxToolsOptionsMenuItem")
        End Using
    End Sub

    ''' <summary>Options on its ROE transfer panel: the site ID box, focused as a user clicks into it.</summary>
    Private Shared Function SiteIdBox(options As Form) As TextBox
        Dim tree As TreeView = Find(Of TreeView)(options, "uxOptionsTreeView")
        ' Nodes(key) looks only among the top-level nodes.
        tree.SelectedNode = tree.Nodes("ROETransferOptionsPanel")
        Dim siteId As TextBox = Find(Of TextBox)(options, "uxSiteIdTextBox")
        ' With focus in the box, moving it elsewhere later runs the site ID's check.
        siteId.Focus()
        Return siteId
    End Function

    <Fact>
    Public Sub TheSiteIdIsLeftWithItsThreeCharactersAndOkKeepsAChangedSetting()
        Using session As New ProgramSession()
            ' Options opens on the panel it was closed on, here not the licence panel, whose OK
            ' checks the customer number against a licence, refused behind the licence check.
            InOptions(session, Sub(options)
                                   SiteIdBox(options)
                                   Find(Of Button)(options, "uxCancelButton").PerformClick()
                               End Sub)
            Dim left As Boolean
            InOptions(session, Sub(options)
                                   SiteIdBox(options)
                                   Dim ieProxy As RadioButton = Find(Of RadioButton)(options, "uxProxySettingsUseIeProxyRadioButton")
                                   ieProxy.Focus()
                                   ' Left is True only if focus really moved away, which means the
                                   ' three-character ID passed the check.
                                   left = WaitFor(Function() ieProxy.Focused, 5)
                                   ieProxy.Checked = True
                                   Find(Of Button)(options, "uxOkButton").PerformClick()
                               End Sub)

            Assert.True(left)
            Assert.Empty(m_messages)
            Assert.Equal("%IE%", session.Settings.ProxyServer)
            ' The box was never edited, so the site ID that OK saves is still ST1.
            Assert.Equal("ST1", session.Settings.SiteID)
        End Using
    End Sub

    <Fact>
    Public Sub ATwoCharacterSiteIdIsRefused()
        Using session As New ProgramSession()
            Dim kept As Boolean
            InOptions(session, Sub(options)
                                   Dim siteId As TextBox = SiteIdBox(options)
                                   ' With two characters the ID is not complete, so focus leaving
                                   ' the box brings up the refusal message.
                                   siteId.Text = "K1"
                                   Find(Of RadioButton)(options, "uxProxySettingsUseIeProxyRadioButton").Focus()
                                   ' Options' ActiveControl is a container; its own ActiveControl
                                   ' still being the site ID box shows that focus was held there.
                                   kept = CType(options.ActiveControl, ContainerControl).ActiveControl Is siteId
                                   ' A complete ID again, so leaving the box adds no second
                                   ' message and m_messages stays at exactly one.
                                   siteId.Text = "ST1"
                                   Find(Of Button)(options, "uxCancelButton").PerformClick()
                               End Sub)

            Assert.True(kept)
            Assert.StartsWith("The site ID is not complete.", m_messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedTakesTheCatalogsDatabaseAndRefusesOneWithoutItsPassword()
        Using session As New ProgramSession()
            Dim catalogDb As String = Path.Combine(session.App, "QQSI", "QQSI.mdb")
            Dim took As Boolean
            InOptions(session, Sub(options)
                                   Dim tree As TreeView = Find(Of TreeView)(options, "uxOptionsTreeView")
                                   ' Searches all levels for the key made of the panel name and
                                   ' the first catalog's CompanyEPCID; Single requires exactly one
                                   ' match.
                                   tree.SelectedNode = tree.Nodes.Find("CatalogsOptionsPanel" & session.CatalogManager.Catalogs.Item(0).CatalogConfig.CompanyEPCID, True).Single()
                                   WhenShown("FOptionsCatalogAdvanced",
                                             Sub(advanced)
                                                 ' The quotes database is tried first and then the
                                                 ' catalog's QQSI.mdb. The first choice draws the
                                                 ' "Invalid file selected" message and leaves the
                                                 ' window open, so the second pass can be accepted.
                                                 For Each database As String In {session.Settings.MIDEVIOOrderEngineMDB, catalogDb}
                                                     ' Registered before cmdFindPricingDB shows the file
                                                     ' dialog, so the name is typed in and Open clicked
                                                     ' while the dialog shows.
                                                     WhenShown("DialogForm", Sub(dialog)
                                                                                 FileNameBox(dialog).Text = database
                                                                                 ButtonWithText(dialog, "Open").PerformClick()
                                                                             End Sub)
                                                     Find(Of Button)(advanced, "cmdFindPricingDB").PerformClick()
                                                     Find(Of Button)(advanced, "cmdOK").PerformClick()
                                                 Next
                                                 ' A DialogResult of OK after both passes means the
                                                 ' catalog's own database was accepted; otherwise
                                                 ' Cancel closes the window.
                                                 took = advanced.DialogResult = DialogResult.OK
                                                 If Not took Then Find(Of Button)(advanced, "cmdCancel").PerformClick()
                                             End Sub)
                                   Find(Of Button)(options, "uxCatalogAdvancedButton").PerformClick()
                                   Find(Of Button)(options, "uxCancelButton").PerformClick()
                               End Sub)

            ' Exactly one message, the one refusing the quotes database.
            Assert.Equal({"Invalid file selected"}, m_messages)
            Assert.True(took)
        End Using
    End Sub

    <Fact>
    Public Sub TheCatalogPanelListsTheCatalogsProductLinesWithTheChosenOnesChecked()
        Using session As New ProgramSession()
            Dim lines As New List(Of String)
            InOptions(session, Sub(options)
                                   Dim tree As TreeView = Find(Of TreeView)(options, "uxOptionsTreeView")
                                   tree.SelectedNode = tree.Nodes.Find("CatalogsOptionsPanel" & session.CatalogManager.Catalogs.Item(0).CatalogConfig.CompanyEPCID, True).Single()
                                   For Each item As ListViewItem In Find(Of ListView)(options, "uxProductLinesListView").Items
                                       ' Each line's text gets a marker when it is checked, so a
                                       ' single comparison covers both the names and which are
                                       ' ticked.
                                       lines.Add(item.Text & If(item.Checked, " (checked)", ""))
                                   Next
                                   Find(Of Button)(options, "uxCancelButton").PerformClick()
                               End Sub)

            ' The session's first catalog has only this one product line, and it is checked.
            Assert.Equal({"Stand-in Windows and Doors (checked)"}, lines)
        End Using
    End Sub
End Class
