Imports System.IO
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' Commercial projects, their agreement and the sales support contacts, from FMain against the
''' web host stand-in (session.WebHost): a new quote from the quote list's File menu made a
''' commercial one in FQuoteSetupConstructionType, where FQuote asks for the agreement and the
''' project; Help > Sales support.
''' </summary>
Public Class CommercialProjectTests

    Private Const Email As String = "ann@harbor.example"

    ''' <summary>
    ''' Clicks the menu item, and runs the steps in order on the windows that show: each step's
    ''' action runs on the next window of its type once that is the last shown one. Returns when
    ''' all have run.
    ''' </summary>
    Private Shared Sub Answer(click As ToolStripItem, ParamArray steps As (Window As String, Action As Action(Of Form))())
        Dim index As Integer = 0
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim open As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If index >= steps.Length OrElse open Is Nothing OrElse open.GetType().Name <> steps(index).Window Then Return
                ' The action runs after this tick, from the message loop: it may open the next window.
                Dim act As Action(Of Form) = steps(index).Action
                index += 1
                open.BeginInvoke(act, open)
            End Sub
        timer.Start()
        click.PerformClick()
        Assert.True(WaitFor(Function() index = steps.Length AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal AndAlso f.Visible), 120), "waited at step " & index)
        timer.Dispose()
    End Sub

    ''' <summary>File > New Quote; the quote is made a commercial new construction, and the steps answer what FQuote then asks.</summary>
    Private Shared Sub NewCommercialQuote(session As ProgramSession, ParamArray steps As (Window As String, Action As Action(Of Form))())
        Dim commercial As Action(Of Form) =
            Sub(setup)
                Dim buildingTypes As ComboBox = Find(Of ComboBox)(setup, "uxBuildingTypeComboBox")
                buildingTypes.SelectedItem = buildingTypes.Items.Cast(Of Object)().First(Function(item) item.ToString().Contains("Commercial"))
                Find(Of ComboBox)(setup, "uxConstructionTypeComboBox").SelectedIndex = 0
                Find(Of Button)(setup, "uxOkButton").PerformClick()
            End Sub
        Answer(WebJobTests.MenuItem(session, "uxFileNewQuoteMenuItem"), {("FQuoteSetupConstructionType", commercial)}.Concat(steps).ToArray())
    End Sub

    ''' <summary>The first commercial quote: the agreement is checked, the staff's e-mail asked, the agreement shown; agreement takes it, and projects each project window that follows.</summary>
    Private Shared Sub FirstCommercialQuote(session As ProgramSession, agreement As Action(Of Form), ParamArray projects As Action(Of Form)())
        NewCommercialQuote(session,
                           {("Form", Sub(notice) ButtonWithText(notice, "OK").PerformClick()),
                            ("FDealerStaffEmail", Sub(window)
                                                      Find(Of TextBox)(window, "txtUserEmail").Text = Email
                                                      Find(Of Button)(window, "uxOkButton").PerformClick()
                                                  End Sub),
                            ("FCommercialAgreement", agreement)}.Concat(projects.Select(Function(project) ("FCommercialProject", project))).ToArray())
    End Sub

    Private Shared Function Quote(session As ProgramSession) As Form
        Return session.Main.MdiChildren.Last(Function(f) f.GetType().Name = "FQuote")
    End Function

    <Fact>
    Public Sub TheAgreementIsShownSignedAndNotAskedAgain()
        Using session As New ProgramSession()
            Dim shown As String = Nothing
            Dim projectsAsked As Integer = 0
            Dim cancel As Action(Of Form) = Sub(project)
                                                projectsAsked += 1
                                                Find(Of Button)(project, "uxCancelButton").PerformClick()
                                            End Sub

            ' A cancelled project is asked again: once as the building type is taken, once as the quote is shown.
            FirstCommercialQuote(session,
                                 Sub(agreement)
                                     shown = Find(Of Label)(agreement, "uxCommercialAgreementHeaderLabel").Text & ": " & Find(Of TextBox)(agreement, "uxCommercialAgreementBodyText").Text
                                     Find(Of Button)(agreement, "uxOkButton").PerformClick()
                                 End Sub,
                                 cancel, cancel)
            ' The next commercial quote goes straight to its project.
            NewCommercialQuote(session, ("FCommercialProject", cancel), ("FCommercialProject", cancel))

            Assert.StartsWith("Commercial project tracking agreement: The dealer registers each commercial project", shown)
            Assert.Equal(4, projectsAsked)
            Assert.StartsWith("CPTINITIALAGMT|" & Email & "|", File.ReadAllLines(Path.Combine(session.WebHostFolder, "signed.txt")).Single())
            Assert.Equal(Email, session.Settings.DealerStaffAgreementUserEmail)
        End Using
    End Sub

    <Fact>
    Public Sub AProjectCreatedInTheProjectWindowIsFoundInTheProjectList()
        Using session As New ProgramSession()
            Dim listed As String() = Nothing
            FirstCommercialQuote(session, Sub(agreement) Find(Of Button)(agreement, "uxOkButton").PerformClick(),
                                 Sub(project)
                                     Find(Of TextBox)(project, "uxProjectNameTextBox").Text = "Harbor Lofts"
                                     Find(Of TextBox)(project, "uxProjectIdTextBox").Text = "HL-1"
                                     Find(Of TextBox)(project, "uxNumberOfFloorsTextBox").Text = "4"
                                     Find(Of Button)(project, "uxOkButton").PerformClick()
                                 End Sub)
            Dim first As Form = Quote(session)

            NewCommercialQuote(session,
                               ("FCommercialProject", Sub(project) Find(Of Button)(project, "uxProjectListButton").PerformClick()),
                               ("FCommercialProjectList", Sub(list)
                                                              Dim projects As ListView = Find(Of ListView)(list, "uxProjectListView")
                                                              listed = projects.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text & " " & item.SubItems(1).Text & " " & item.SubItems(2).Text).ToArray()
                                                              projects.Items("HL-1").Selected = True
                                                              Find(Of Button)(list, "uxOkButton").PerformClick()
                                                          End Sub),
                               ("FCommercialProject", Sub(project) Find(Of Button)(project, "uxOkButton").PerformClick()))

            Assert.Equal({"HL-1 Harbor Lofts 4"}, listed)
            Dim second As Form = Quote(session)
            Assert.NotSame(first, second)
            For Each window As Form In {first, second}
                Assert.Equal({"HL-1", "Harbor Lofts"}, {Find(Of TextBox)(window, "uxProjectIdTextBox").Text, Find(Of TextBox)(window, "uxProjectTextBox").Text})
            Next
            Assert.Single(Directory.GetFiles(Path.Combine(session.WebHostFolder, "projects")))
        End Using
    End Sub

    <Fact>
    Public Sub SalesSupportShowsTheContactsOfTheCatalogsPlantAlsoWhenTheServiceIsDown()
        Using session As New ProgramSession()
            Dim contacts As New List(Of String)
            Dim show As Action =
                Sub()
                    WhenShown("FSalesSupportContacts",
                              Sub(window)
                                  contacts.Add(String.Join("|", {"txtEMail", "txtPhone", "txtFax", "txtAddress"}.Select(Function(name) Find(Of TextBox)(window, name).Text.Trim())))
                                  window.Close()
                              End Sub)
                    CType(WebJobTests.MenuItem(session, "uxHelpCatalogSupportMenuItem"), ToolStripMenuItem).DropDownItems(0).PerformClick()
                End Sub

            show()
            ' The contacts kept from the service are shown while it can't be reached.
            session.WebHost.Dispose()
            show()

            Dim expected As String = "sales.support@standin.example|217-555-0140|217-555-0141|Stand-in Windows Sales Support" & vbCrLf & "100 Mill Road" & vbCrLf & "Springfield, IL 62701"
            Assert.Equal({expected, expected}, contacts)
        End Using
    End Sub

End Class
