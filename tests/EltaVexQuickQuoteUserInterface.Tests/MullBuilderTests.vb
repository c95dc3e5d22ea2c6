Imports System.IO
Imports System.Threading
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' A mulled unit built through the mull builder's windows on a quote of the stand-in catalog
''' (stubs/Catalog, laid into build/app), on a fresh copy of the quotes database. No catalog is
''' licensed: the test begins behind the licence check, handing the loaded catalog to the mull
''' builder as the quote screen does.
''' </summary>
Public Class MullBuilderTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")
    Private ReadOnly m_quotesDb As String = Path.Combine(m_home, "qqdata.mdb")
    Private ReadOnly m_forms As Reflection.Assembly = GetType(UserInterface.FImportContacts).Assembly
    Private m_manager As ICatalogManager
    Private m_engine As IOrderEngine
    Private m_catalog As ICatalog
    ''' <summary>The windows that showed up unasked (errors, warnings), with their text.</summary>
    Private ReadOnly m_unexpected As New List(Of String)

    Public Sub New()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim app As String = Path.Combine(folder, "build", "app")
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        File.Copy(Path.Combine(app, "qqdata.proto"), m_quotesDb)
        ' The catalog's database, with a mulled unit group, until the stand-in catalog has one.
        Dim catalogDb As String = Path.Combine(m_home, "QQSI.mdb")
        File.Copy(Path.Combine(app, "QQSI", "QQSI.mdb"), catalogDb)
        Using connection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & catalogDb)
            connection.Open()
            For Each sql As String In {"INSERT INTO LanguageXref VALUES (4, 1, 'Mulled Units')", "INSERT INTO LanguageXref VALUES (14, 1, 'Mulled Unit')",
                                       "INSERT INTO LanguageXref VALUES (65, 1, 'Mull joining')", "INSERT INTO ProductGroup VALUES ('M', 'SIW', 4, 4, 'Mulled Units', True, False)",
                                       "INSERT INTO j_genprod VALUES ('MULL', 'Mulled Unit', 14, 'M', 1, '*', 'Mulled Unit', 14, 'M', 1, '*', 'Price/Window', 0, False, '', '', '', 0, 0)",
                                       "INSERT INTO j_price_drv VALUES ('STD', 'MULL', 'MULL', 'A', 'B', 'BASE', 65, 'MULL-BASE', '', '', '', '', 'Mull', False, '', '')",
                                       "INSERT INTO j_price_val VALUES ('MULL-BASE', 'STD', '', '', 20, '', 65)"}
                Using command As New System.Data.OleDb.OleDbCommand(sql, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
        File.WriteAllText(m_catalogsIni, "[Catalogs]" & vbLf & "QQSI=1" & vbLf & "[QQSI]" & vbLf & "AssemblyPath=" & Path.Combine(app, "QQSICatalogNET.dll") & vbLf &
                          "DataPath=" & catalogDb & vbLf & "DrawingsPath=" & Path.Combine(app, "QQSI", "Drawings") & vbLf)
        Start()
        Using done As New ManualResetEvent(False), updater As IDatabaseUpdater = m_engine.GetQuoteDbUpdater()
            AddHandler updater.StatusCompleted, Sub(sender, e) done.Set()
            AddHandler updater.StatusError, Sub(sender, e) done.Set()
            updater.UpdateAsync()
            Assert.True(done.WaitOne(TimeSpan.FromMinutes(2)))
        End Using
    End Sub

    ''' <summary>A session of the program: settings, catalog manager, attributer, order engine.</summary>
    Private Sub Start()
        Dim configuration As New JwMidevioConfig()
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Company Info]" & vbLf & "CustNum=C1001" & vbLf & "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & m_quotesDb & vbLf)
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        m_manager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        m_manager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(m_manager)
        QQContainer.AddAttributerEngineObject(Attributer.MIDEVIOEngine.Default)
        m_engine = New OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        m_engine.OpenDatabases()
        m_catalog = m_manager.Catalogs.Item(0)
        Dim drawings As IBLDrawManager = New Drawing.DrawingManager()
        drawings.SetCatalogDrawingFolders({m_catalog.CatalogSettings.DrawingsFolder})
        drawings.SetTemporaryFolder(configuration.ApplicationTempFolder)
        QQContainer.AddBLDrawManager(drawings)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Dispose()
        Next
        DirectCast(m_engine, IDisposable).Dispose()
        DirectCast(m_manager, IDisposable).Dispose()
        File.Delete(m_catalogsIni)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    Private Shared Function Member(form As Object, name As String) As Object
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim prop As Reflection.PropertyInfo = form.GetType().GetProperty(name, flags)
        Return If(prop IsNot Nothing, prop.GetValue(form), form.GetType().GetField(name, flags).GetValue(form))
    End Function

    Private Shared Function Shown(typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = typeName)
    End Function

    ''' <summary>
    ''' Runs the steps in turn from timers on the message loop that is running (a dialog that a step
    ''' opens runs the next ones): each step gives its action once its window is ready, Nothing
    ''' before; after the last, a timer waits for the mull builder to close. Any other window that
    ''' shows meanwhile is noted and answered OK; after two minutes the dialogs close.
    ''' </summary>
    Private Sub Drive(steps As IList(Of Func(Of Action)), index As Integer, deadline As Date)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Once the mull builder is gone, the timer stops before it touches another window.
                If Shown("FItemMull") Is Nothing AndAlso index > 0 Then
                    timer.Stop()
                    timer.Dispose()
                    Return
                End If
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open.Visible AndAlso Not {"FItemMull", "FItem", "FProgress", "Form"}.Contains(open.GetType().Name) Then
                        Dim field = open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        m_unexpected.Add(open.GetType().Name & ": " & If(field Is Nothing, open.Text, CStr(field.GetValue(open))))
                        open.DialogResult = DialogResult.OK
                    End If
                Next
                Dim act As Action = If(Date.Now > deadline OrElse index >= steps.Count, Nothing, steps(index)())
                If Date.Now > deadline Then
                    ' This timer goes on answering and closing until the mull builder is gone.
                    If Not m_unexpected.Contains("timed out at step " & index) Then m_unexpected.Add("timed out at step " & index)
                    For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).Reverse().ToList()
                        open.Close()
                    Next
                ElseIf act IsNot Nothing Then
                    timer.Stop()
                    timer.Dispose()
                    Drive(steps, index + 1, deadline)
                    act()
                End If
            End Sub
        timer.Start()
    End Sub

    ''' <summary>The steps that add one sub-line of the window group in the item window: generic, book code, the pick lists, OK.</summary>
    Private Iterator Function AddSubLine(mull As Form, subLines As Integer, generic As String, bookCode As String) As IEnumerable(Of Func(Of Action))
        Yield Function()
                  If CBool(Member(mull, "m_isLoading")) OrElse Member(mull, "m_lineitem") Is Nothing OrElse Not CType(Member(mull, "uxOkButton"), Button).Enabled Then Return Nothing
                  If CType(Member(mull, "m_lineitem"), ILineItem).MullSubLines.Count <> subLines Then Return Nothing
                  Return Sub() CType(Member(mull, "uxToolBar"), ToolStrip).Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = "Windows").PerformClick()
              End Function
        Yield Function()
                  Dim item As Form = Shown("FItem")
                  If item Is Nothing OrElse CBool(Member(item, "m_isLoading")) Then Return Nothing
                  Dim generics As ToolStripComboBox = CType(Member(item, "uxGenericComboBox"), ToolStripComboBox)
                  Return Sub() generics.SelectedIndex = generics.FindStringExact(generic)
              End Function
        Yield Function()
                  Dim item As Form = Shown("FItem")
                  If item Is Nothing OrElse Member(item, "m_lineItem") Is Nothing Then Return Nothing
                  Dim bookCodes As ToolStripComboBox = CType(Member(item, "uxBookCodeComboBox"), ToolStripComboBox)
                  ' The list fills when it drops down.
                  Return Sub() bookCodes.ComboBox.DroppedDown = True
              End Function
        Yield Function()
                  If Shown("FItem") Is Nothing Then Return Nothing
                  Dim bookCodes As ToolStripComboBox = CType(Member(Shown("FItem"), "uxBookCodeComboBox"), ToolStripComboBox)
                  If bookCodes.FindStringExact(bookCode) < 0 Then Return Nothing
                  Return Sub()
                             bookCodes.SelectedIndex = bookCodes.FindStringExact(bookCode)
                             bookCodes.ComboBox.DroppedDown = False
                         End Sub
              End Function
        ' The item screen's pick lists take no default: each is dropped down and its first value
        ' chosen, as the user does (again where a choice has not taken after a second).
        Dim choice As ComboBox = Nothing, picked As Date
        For pick As Integer = 1 To 6
            Yield Function()
                      Dim item As Form = Shown("FItem")
                      If item Is Nothing OrElse Not CType(Member(item, "uxOkButton"), Button).Enabled OrElse CType(Member(item, "m_attrChangedTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                      If choice IsNot Nothing AndAlso choice.Text = String.Empty AndAlso Date.Now < picked.AddSeconds(1) Then Return Nothing
                      choice = Controls(item).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Name.StartsWith("uxComboBox-") AndAlso c.Visible AndAlso c.Enabled AndAlso c.Text = String.Empty)
                      Return Sub() If choice IsNot Nothing Then choice.DroppedDown = True
                  End Function
            Yield Function()
                      If choice Is Nothing Then Return Sub() Return
                      If choice.Items.Count = 0 Then Return Nothing
                      Return Sub()
                                 choice.SelectedIndex = 0
                                 GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(choice, {EventArgs.Empty})
                                 choice.DroppedDown = False
                                 picked = Date.Now
                             End Sub
                  End Function
        Next
        Yield Function()
                  Dim item As Form = Shown("FItem")
                  If item Is Nothing OrElse Not CType(Member(item, "uxOkButton"), Button).Enabled Then Return Nothing
                  Dim lineItem As ILineItem = CType(Member(item, "m_lineItem"), ILineItem)
                  If lineItem.BookCodeID <> bookCode OrElse Not lineItem.VisibleAttributesHaveValues Then Return Nothing
                  Return Sub() CType(Member(item, "uxOkButton"), Button).PerformClick()
              End Function
    End Function

    Private Shared Iterator Function Controls(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each inner As Control In Controls(child)
                Yield inner
            Next
        Next
    End Function

    <Fact>
    Public Sub AMulledUnitOfTwoSubLinesIsPricedAndSavedOnTheQuote()
        Dim quote As IQuote = m_engine.Quotes.Add(SoldName:="Ann Smith", Reference:="Porch")
        Dim catalogId As Guid = m_catalog.CatalogConfig.CatalogID
        quote.QuoteSettings.Add(catalogId, String.Empty, "SI", "STD", 0, 0, 0, 0, String.Empty)
        quote.QuoteDiscountRepository.UpdateCustomerProductLineDiscounts(catalogId, "SIW", New Core.Discount("SIW", catalogId))
        quote.Save()
        Dim quoteNumber As String = quote.QuoteNumber

        Dim main As New Form()
        main.Show()
        Dim mull As Form = CType(Activator.CreateInstance(m_forms.GetType("EltaVex.QuickQuote.UserInterface.FItemMull"),
                                                          m_catalog, quote, m_catalog.FindProductGroup("M", Nothing), New Dictionary(Of IDetail, ILineItem), Nothing), Form)
        Dim steps As New List(Of Func(Of Action))
        steps.AddRange(AddSubLine(mull, 0, "Casement Window", "CS2436"))
        steps.AddRange(AddSubLine(mull, 1, "Double-Hung Window", "DH3048"))
        steps.Add(Function()
                      Dim ok As Button = CType(Member(mull, "uxOkButton"), Button)
                      If Shown("FItem") IsNot Nothing OrElse Not ok.Enabled OrElse CType(Member(mull, "m_lineitem"), ILineItem).MullSubLines.Count <> 2 Then Return Nothing
                      Return Sub() ok.PerformClick()
                  End Function)
        Drive(steps, 0, Date.Now.AddMinutes(2))
        Dim result As DialogResult = mull.ShowDialog(main)

        Assert.Empty(m_unexpected)
        Assert.Equal(DialogResult.OK, result)
        DirectCast(m_engine, IDisposable).Dispose()
        Start()
        m_engine.Quotes.LoadQuotes()
        Dim details As List(Of IDetail) = m_engine.Quotes(quoteNumber).Details.Cast(Of IDetail)().ToList()
        Dim unit As IDetail = details.Single(Function(d) d.IsMull)
        Dim subLines As List(Of IDetail) = details.Where(Function(d) d.IsMullSubline).OrderBy(Function(d) d.MullLineNumber).ToList()
        Assert.Equal({"CS2436", "DH3048"}, subLines.Select(Function(d) d.BookCode))
        Assert.Contains("WIDTH=24", subLines(0).ResponseString)
        ' Casement 185 + 2.50 x 60 united inches, double-hung 160 + 2.25 x 78, joined for 20.
        Assert.Equal({335.0, 335.5}, subLines.Select(Function(d) d.QtyListPrice))
        Assert.Equal(690.5, unit.QtyListPrice)
        Assert.True(unit.PriceValid)
    End Sub

End Class
