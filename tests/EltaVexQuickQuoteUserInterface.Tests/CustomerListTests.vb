' Each test gets its own temporary folder, set as XDG_CONFIG_HOME, with a fresh copy of
' qqdata.proto as its quotes database. The container objects are registered in a fixed order:
' configuration, settings, catalog manager, order engine. The engine's databases are then opened
' and brought up to date, all before any window is built. Every test arms WhenShown before the
' click that opens a modal dialog, because that click does not return until the dialog closes;
' answers may arm further timers for the windows they open in turn. Dispose undoes the setup in
' reverse: open forms, engine, environment variable, folder.
Imports System.IO
Imports System.Threading
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' The customer list on the quotes database, driven through its windows as a user does: the
''' container is built as the start builds it (settings from a MIDEVIO.INI naming a fresh copy of
''' the quotes database template, a catalog manager without catalogs, the order engine), and each
''' dialog that a click opens is answered from a timer on its own message loop.
''' </summary>
Public Class CustomerListTests
    Implements IDisposable

    ''' <summary>
    ''' A random name under the temp path; xUnit builds a new instance per test, so no two tests
    ''' share a folder or a database.
    ''' </summary>
    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Kept so Dispose can restore it; when it was unset this is Nothing, and setting Nothing
    ''' removes the variable again.
    ''' </summary>
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_engine As IOrderEngine
    ''' <summary>
    ''' The forms assembly, from which ShowCustomerList creates FCustomerList by its full type name.
    ''' </summary>
    Private ReadOnly m_forms As Reflection.Assembly = GetType(UserInterface.FImportContacts).Assembly

    Public Sub New()
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries until an ancestor holds build/app/qqdata.proto; if no
        ' ancestor does, the folder eventually becomes Nothing and Path.Combine throws.
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            ' BaseDirectory ends in a separator, so without TrimEnd the first step would only drop
            ' that separator and stay in the same folder.
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim quotesDb As String = Path.Combine(m_home, "qqdata.mdb")
        ' The tests write to this copy, never to the template; the target cannot already exist
        ' because m_home is new.
        File.Copy(Path.Combine(folder, "build", "app", "qqdata.proto"), quotesDb)

        Dim configuration As New JwMidevioConfig()
        ' The only setting written names the copied database under [Databases], so the engine
        ' opens that copy.
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & quotesDb & vbLf)
        ' Settings initialize from the registered configuration and the catalog manager from the
        ' settings, so this order must hold.
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim catalogManager As Interfaces.CatalogManager.ICatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        catalogManager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(catalogManager)
        m_engine = New OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        m_engine.OpenDatabases()
        ' Both handlers set the same event, so a failed update ends the wait as a completed one
        ' does; the assertion checks only that the update finished within two minutes.
        Using done As New ManualResetEvent(False), updater As IDatabaseUpdater = m_engine.GetQuoteDbUpdater()
            AddHandler updater.StatusCompleted, Sub(sender, e) done.Set()
            AddHandler updater.StatusError, Sub(sender, e) done.Set()
            ' The handlers are attached before UpdateAsync, so a quick completion cannot be
            ' missed.
            updater.UpdateAsync()
            Assert.True(done.WaitOne(TimeSpan.FromMinutes(2)))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a snapshot, because disposing a form removes it from OpenForms while the
        ' loop runs.
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Dispose()
        Next
        ' The engine is disposed before the folder, which holds its database, is deleted.
        DirectCast(m_engine, IDisposable).Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    ''' <summary>The customer list window in its edit mode, shown over a main window as the program opens it.</summary>
    Private Function ShowCustomerList() As Form
        ' An empty form acts as owner, so the list opens as an owned window.
        Dim main As New Form()
        main.Show()
        Dim list As Form = CType(Activator.CreateInstance(m_forms.GetType("EltaVex.QuickQuote.UserInterface.FCustomerList")), Form)
        ' Late-bound through Object, because the type is known only at run time.
        CObj(list).InitializeObject(0)
        list.Show(main)
        ' DoEvents lets the show and load messages run before the test clicks anything.
        Application.DoEvents()
        Return list
    End Function

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        ' Searches all descendants; Single fails the test when a name is missing or appears twice.
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Runs answer on the first shown window of the given type name (or with a button of that
    ''' text) as soon as it appears, from the message loop of the dialog that the next click opens.
    ''' </summary>
    Private Shared Sub WhenShown(typeOrButton As String, answer As Action(Of Form))
        ' The timer runs on the UI thread, and the modal loop of the dialog the next click opens
        ' still dispatches its ticks.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms
                    ' Matches either on type name or on any visible form holding a button with
                    ' that text; the first match in OpenForms order wins.
                    If open.Visible AndAlso (open.GetType().Name = typeOrButton OrElse ButtonWithText(open, typeOrButton) IsNot Nothing) Then
                        ' Stopped and disposed before answer runs, so each answer fires once and a
                        ' WhenShown armed inside an answer gets its own timer.
                        timer.Stop()
                        timer.Dispose()
                        answer(open)
                        Return
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Private Shared Function ButtonWithText(parent As Control, text As String) As Button
        For Each child As Control In parent.Controls
            ' Depth-first in control order; returns the first matching button, or Nothing when
            ' none is found.
            If TypeOf child Is Button AndAlso child.Text = text Then Return CType(child, Button)
            Dim inner As Button = ButtonWithText(child, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>The text of the delete button that the list's confirmation offers.</summary>
    Private Const DeleteCustomer As String = "Delete customer"

    ''' <summary>The text that a message box shows (Mono's message box paints it itself).</summary>
    Private Shared Function MessageText(box As Form) As String
        ' Reads a private field of the message box; when the field is absent, it falls back to the
        ' form's caption.
        Dim field = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, box.Text, CStr(field.GetValue(box)))
    End Function

    Private Function CustomerNamed(name As String) As ICustomer
        ' Returns Nothing when no customer has the name; when several share it, the first one in
        ' the collection.
        Return m_engine.Customers.FirstOrDefault(Function(c) c.Name = name)
    End Function

    <Fact>
    Public Sub ACustomerIsAddedEditedAndDeletedThroughTheList()
        Dim list As Form = ShowCustomerList()

        ' Armed before cmdNew, because that click blocks until the edit dialog closes.
        WhenShown("FCustomerEdit",
                  Sub(edit)
                      Find(Of TextBox)(edit, "uxNameTextBox").Text = "Harbor Homes"
                      Find(Of TextBox)(edit, "uxCityTextBox").Text = "Duluth"
                      Find(Of TextBox)(edit, "uxPhoneTextBox").Text = "218-555-0100"
                      Find(Of Button)(edit, "uxOkButton").PerformClick()
                  End Sub)
        Find(Of Button)(list, "cmdNew").PerformClick()

        Dim added As ICustomer = CustomerNamed("Harbor Homes")
        Assert.NotNull(added)
        Assert.Equal("Duluth", added.City)
        Dim customers As ListView = Find(Of ListView)(list, "lvCustomers")
        ' List rows are keyed by the customer's Key, which is how the row is located and removed.
        Assert.True(customers.Items.ContainsKey(added.Key))

        ' Edit and Delete act on the selected row.
        customers.Items(added.Key).Selected = True
        WhenShown("FCustomerEdit",
                  Sub(edit)
                      Assert.Equal("Harbor Homes", Find(Of TextBox)(edit, "uxNameTextBox").Text)
                      Find(Of TextBox)(edit, "uxCityTextBox").Text = "Superior"
                      Find(Of Button)(edit, "uxOkButton").PerformClick()
                  End Sub)
        Find(Of Button)(list, "cmdEdit").PerformClick()

        ' Refreshed before each check that follows an edit or delete, so the lookup reads what the
        ' engine reloads.
        m_engine.Customers.Refresh()
        Assert.Equal("Superior", CustomerNamed("Harbor Homes").City)

        customers.Items(added.Key).Selected = True
        ' The confirmation is found by its button text, not its type.
        WhenShown(DeleteCustomer, Sub(dialog) ButtonWithText(dialog, DeleteCustomer).PerformClick())
        Find(Of Button)(list, "cmdDelete").PerformClick()

        m_engine.Customers.Refresh()
        Assert.Null(CustomerNamed("Harbor Homes"))
        Assert.False(customers.Items.ContainsKey(added.Key))
    End Sub

    <Fact>
    Public Sub ACustomerWithoutANameIsRefused()
        Dim list As Form = ShowCustomerList()
        Dim before As Integer = m_engine.Customers.Count
        Dim refusal As String = Nothing

        WhenShown("FCustomerEdit",
                  Sub(edit)
                      Find(Of TextBox)(edit, "uxCityTextBox").Text = "Duluth"
                      ' Armed inside the edit answer before OK, because OK's refusal box blocks.
                      ' Once the box is closed, the edit window is still open, so a third timer
                      ' cancels it; otherwise cmdNew would never return.
                      WhenShown("MessageBoxForm",
                                Sub(message)
                                    refusal = MessageText(message)
                                    message.Close()
                                    WhenShown("FCustomerEdit", Sub(again) Find(Of Button)(again, "uxCancelButton").PerformClick())
                                End Sub)
                      Find(Of Button)(edit, "uxOkButton").PerformClick()
                  End Sub)
        Find(Of Button)(list, "cmdNew").PerformClick()

        Assert.Equal("Please enter a customer name", refusal)
        Assert.Equal(before, m_engine.Customers.Count)
    End Sub

    <Fact>
    Public Sub ContactsAreImportedFromACsvFileAndMalformedLinesAreSkipped()
        Dim csv As String = Path.Combine(m_home, "contacts.csv")
        ' The first two lines have twelve fields: the fourth is the city and the twelfth the end
        ' customer id. The third line has two fields and must be skipped.
        File.WriteAllLines(csv, {
            "Lakeside Builders,Ann Lee,12 Shore Rd,Duluth,MN,55802,USA,218-555-0101,,ann@lakeside.example,218-555-0199,E100",
            "Pine Ridge Homes,Bob Ray,4 Pine St,Ely,MN,55731,USA,218-555-0102,,bob@pineridge.example,,E200",
            "Broken Line,only three fields"})

        Dim message As String = Nothing
        ' Built directly with the file and the customer collection; ShowDialog below runs the loop
        ' that both timers answer in.
        Using import As New UserInterface.FImportContacts(csv, m_engine.Customers)
            WhenShown("FImportContacts",
                      Sub(window)
                          ' Armed before the import click, because the result box blocks inside
                          ' that click.
                          WhenShown("MessageBoxForm",
                                    Sub(box)
                                        message = MessageText(box)
                                        box.Close()
                                    End Sub)
                          Find(Of Button)(window, "uxImportContactsButton").PerformClick()
                      End Sub)
            import.ShowDialog()
        End Using

        Assert.Equal("2 contact records imported", message)
        Assert.Equal("Duluth", CustomerNamed("Lakeside Builders").City)
        Assert.Equal("E200", CustomerNamed("Pine Ridge Homes").EndCustomerID)
        Assert.Null(CustomerNamed("Broken Line"))
    End Sub

    <Fact>
    Public Sub OnlyTheCheckedCustomerIsExportedWhenTwoShareAName()
        Dim list As Form = ShowCustomerList()
        ' Two customers with the same name, told apart only by city.
        For Each city As String In {"Duluth", "Ely"}
            WhenShown("FCustomerEdit",
                      Sub(edit)
                          Find(Of TextBox)(edit, "uxNameTextBox").Text = "Harbor Homes"
                          Find(Of TextBox)(edit, "uxCityTextBox").Text = city
                          Find(Of Button)(edit, "uxOkButton").PerformClick()
                      End Sub)
            Find(Of Button)(list, "cmdNew").PerformClick()
        Next
        Dim customers As ListView = Find(Of ListView)(list, "lvCustomers")
        ' All selection is cleared first, so only the Ely row ends up checked.
        For Each row As ListViewItem In customers.Items
            row.Selected = False
        Next
        ' Selecting a row checks it.
        customers.Items(m_engine.Customers.First(Function(c) c.City = "Ely").Key).Selected = True

        Dim csv As String = Path.Combine(m_home, "export.csv")
        ' Mono's file dialogs remember their folder and recent names across runs (~/.mono/mwf_config): forgotten here.
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("RemoveClass").Invoke(Nothing, {"FileDialog"})
        ' DialogForm is the window behind Mono's FileDialog. Its private owner field gives the
        ' dialog, whose file-name box is filled and whose open/save button is clicked as a user
        ' would.
        WhenShown("DialogForm",
                  Sub(window)
                      Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                      Dim dialog As FileDialog = CType(window.GetType().GetField("owner", flags).GetValue(window), FileDialog)
                      CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = csv
                      CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                  End Sub)
        Find(Of Button)(list, "uxExportButton").PerformClick()

        ' One line, the fourth field the city.
        Assert.Equal({"Ely"}, File.ReadAllLines(csv).Select(Function(line) line.Split(","c)(3).Trim(""""c)))
    End Sub

End Class
