' Lets the user choose where the program keeps its data and checks and applies those choices. The
' choices are the quotes database (a local Access .mdb file or a network SQL Server database), an
' optional external address book, the export, import and archive folders, and the updates folder.
' LoadOptions copies a shared FOptionsData object into the controls, UpdateOptionsInMemory copies
' the controls back into it, and TrySaveToDisk copies that object onto an ISettings. CheckQuotesDB
' and CheckCustomerDB rate a location as Exclamation (blocks closing), Information (noticed but
' allowed) or OkOnly (fine), then set an icon and tooltip and can show that text in a dialog.
' ChangeToNewQuotesDB and ChangeToNewCustomerDB compare the edited locations with the settings in
' force and ask the order engine to switch only when they differ. ValidatePanel runs the quotes
' check, the quotes switch and the address book check in that order, and stops at the first
' failure.
Imports System.IO
Imports Infralution.Localization.Wpf
Imports EltaVex.QuickQuote.MiscFunctions
Imports EltaVex.QuickQuote.FileFunctions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog
Imports EltaVex.QuickQuote.ControlFunctions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager

Namespace Controls
Public Class FileLocationsOptionsPanel : Inherits FOptionsUserControlBase

    Public Const UserControlName As String = "FileLocationsOptionsPanel"

#Region " Properties "
#Region " Class Variables "
    ''' <summary>
    ''' Both references are read from the container once, when the panel is built, because field
    ''' initializers run before the constructor body. The checks and the two Change methods go
    ''' through them.
    ''' </summary>
    Private m_config As IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine

    ''' <summary>
    ''' File timestamp of the local quotes database, taken in LoadOptions. CheckQuotesDB treats the
    ''' database as unchanged while the file still has this timestamp and the path matches the
    ''' stored one. For a network database or an empty path it keeps the default Date value.
    ''' </summary>
    Private m_quoteDBModification As Date

    ''' <summary>
    ''' Taken from the image list by key in LoadOptions and shown by CheckQuotesDB and
    ''' CheckCustomerDB in the two info picture boxes. Both stay Nothing until LoadOptions has run.
    ''' </summary>
    Private m_iconInformation As Image
    Private m_iconExclamation As Image
    ''' <summary>
    ''' Shared options object. LoadOptions reads it into the controls, while UpdateOptionsInMemory
    ''' and the network dialog write it, and TrySaveToDisk copies it onto the settings. Its
    ''' MidevioOrderEngineMDB, CustomerDB and UseExternalAddressBook also serve as the earlier
    ''' values that the change tests compare the boxes against.
    ''' </summary>
    Private m_userControlData As FOptionsData

    ''' <summary>
    ''' Defaults to True and is replaced by the constructor argument. Only LoadOptions reads it, to
    ''' lock the quotes path box and its browse button.
    ''' </summary>
    Dim m_allowQuoteDbChange As Boolean = True
#End Region
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Stores the options object, the image list and the allow flag. No data reaches the controls
    ''' until LoadOptions runs.
    ''' </summary>
    Public Sub New(myData As FOptionsData, parentILSOptions As ImageList, allowQuoteDbChange As Boolean)
        On Error GoTo ErrorHandler
        m_userControlData = myData

        ' LoadOptions later looks up the icoExclamation and icoInformation images in this list, so
        ' the list must hold both keys.
        ilsOptions = parentILSOptions

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_allowQuoteDbChange = allowQuoteDbChange

        Exit Sub
ErrorHandler:
        ' When ErrMustStop is True, Resume re-runs the statement that raised the error. Otherwise
        ' ErrorIn gets the method name and its arguments. Methods here pass EA_DEFAULT, while the
        ' event handlers pass EA_NORERAISE and then call HandleError.
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.New(myData, parentilsOptions" _
                    , New Object() {myData, parentILSOptions}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Shows the panel first because a hidden control can't take focus. ValidatePanel calls this so
    ''' the user lands on the quotes location that failed, with its text selected for retyping.
    ''' </summary>
    Private Sub SetFocusToQuotesDatabaseTextBox()
        Show()

        uxQuotesDatabaseTextBox.Focus()
        uxQuotesDatabaseTextBox.SelectAll()

    End Sub

    ''' <summary>
    ''' Counterpart of the method above for the address book box, used when CheckCustomerDB blocks
    ''' ValidatePanel.
    ''' </summary>
    Private Sub SetFocusToCustomerDataBaseTextBox()
        Show()

        uxCustomerDbTextBox.Focus()
        uxCustomerDbTextBox.SelectAll()

    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Assigning Text and Checked below raises the controls' TextChanged and CheckStateChanged
    ''' handlers whenever a value really changes, so those handlers also run during loading. The
    ''' quotes box handler recomputes OptionsQuoteDatabaseChanged, and the two check boxes enable
    ''' their boxes; the address book one also reruns CheckCustomerDB.
    ''' </summary>
    Public Overrides Sub LoadOptions()
        On Error GoTo ErrorHandler

        With m_userControlData
            ' Turn off the update flag when initialy loading the data.
            .OptionsQuoteDatabaseChanged = False
            ' The quotes path is locked when a network database is in use or the constructor
            ' forbade changes; otherwise the box and its browse button can be edited.
            If .UseNetworkDB OrElse (Not m_allowQuoteDbChange) Then
                SetTextBoxEnabled(uxQuotesDatabaseTextBox, False)
                uxFindQuotesDbButton.Enabled = False
            Else
                SetTextBoxEnabled(uxQuotesDatabaseTextBox, True)
                uxFindQuotesDbButton.Enabled = True
            End If

            ' Make sure everything is disabled.
            SetTextBoxEnabled(uxCustomerDbTextBox, False)

            ' Save off the current modification of the Quote DB (used to check if has been changed later)
            If Not (.UseNetworkDB) AndAlso (Not String.IsNullOrEmpty(.MidevioOrderEngineMDB)) Then
                ' FileDateTime raises an error if the file is missing. Control then jumps to
                ' ErrorHandler and the rest of this method, including loading the boxes, is
                ' skipped.
                m_quoteDBModification = FileDateTime(.MidevioOrderEngineMDB)
            End If

            ' Done here rather than in the constructor, so the icons come from whatever list
            ' ilsOptions holds when the options are loaded.
            Dim imgsOptions As ImageList.ImageCollection = ilsOptions.Images
            m_iconExclamation = imgsOptions.Item("icoExclamation")
            m_iconInformation = imgsOptions.Item("icoInformation")

            ' Allows keyboard shortcut to control visibility when customer database if not set.
            If Not (String.IsNullOrEmpty(uxCustomerDbTextBox.Text)) Then
                uxUseExternalAddressBookCheckBox.Visible = True
                uxFindCustomerDbButton.Visible = True
                uxCustomerDbInfoPictureBox.Visible = True
                uxExternalAddressBookLabel.Visible = True
                uxExternalAddressBookLineLabel.Visible = True
                uxCustomerDbTextBox.Visible = True
            End If

            ' Load the data into the controls.
            uxQuotesDatabaseTextBox.Text = .MidevioOrderEngineMDB
            uxExportFolderTextBox.Text = .ExportFolder
            uxImportFolderTextBox.Text = .ImportFolder
            uxArchiveFolderTextBox.Text = .ArchiveFolder
            ' Set before CustomerDB is loaded on the next line, so a CheckStateChanged raised here
            ' runs CheckCustomerDB against the box's earlier text and enables or disables the box.
            uxUseExternalAddressBookCheckBox.Checked = .UseExternalAddressBook
            uxCustomerDbTextBox.Text = .CustomerDB

            ' Update
            uxAutoCheckForUpdatesCheckBox.Checked = .AutoCheckForupdates
            uxAutoUpdatesFolderTextBox.Text = .UpdateFolder
        End With

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.LoadOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the controls into m_userControlData and returns True. If an error reaches
    ''' ErrorHandler and ErrorIn returns, the function ends without a Return statement and yields
    ''' False, the Boolean default.
    ''' </summary>
    Public Overrides Function UpdateOptionsInMemory() As Boolean
        On Error GoTo ErrorHandler

        With m_userControlData

            ' ChangeToNewQuotesDB decides whether to reload by comparing MidevioOrderEngineMDB with
            ' the box, so it must run before the new path is stored. If the path were stored
            ' first, it would see no change and skip the switch. An empty box keeps the stored
            ' path.
            If Not String.IsNullOrEmpty(uxQuotesDatabaseTextBox.Text) _
            AndAlso Not IsPathSamePath(.MidevioOrderEngineMDB, uxQuotesDatabaseTextBox.Text) Then
                ' Without a valid location, we shouldn't even get here, but just in case...
                '  Change the database, then record the new path (but don't reload again)
                ChangeToNewQuotesDB()
                .MidevioOrderEngineMDB = uxQuotesDatabaseTextBox.Text
            End If

            ' An empty folder box keeps the stored folder. A non-empty one has every forward slash
            ' turned into a backslash, so "D:/exp/out" is stored as "D:\exp\out".
            If Not String.IsNullOrEmpty(uxExportFolderTextBox.Text) Then
                .ExportFolder = Replace(uxExportFolderTextBox.Text, "/", "\")
            End If
            If Not String.IsNullOrEmpty(uxImportFolderTextBox.Text) Then
                .ImportFolder = Replace(uxImportFolderTextBox.Text, "/", "\")
            End If
            If Not String.IsNullOrEmpty(uxArchiveFolderTextBox.Text) Then
                .ArchiveFolder = Replace(uxArchiveFolderTextBox.Text, "/", "\")
            End If

            ' Copied unconditionally, so the stored flag always matches the check box after this
            ' call.
            .UseExternalAddressBook = uxUseExternalAddressBookCheckBox.Checked

            ' Unlike the folders, CustomerDB and UpdateFolder are copied even when their box is
            ' empty, so clearing the box clears the stored value.
            .CustomerDB = uxCustomerDbTextBox.Text

            .AutoCheckForupdates = uxAutoCheckForUpdatesCheckBox.Checked
            ' Gets the same slash rewrite as the folders above, but with no emptiness test.
            .UpdateFolder = Replace(uxAutoUpdatesFolderTextBox.Text, "/", "\")
        End With
        ' UseNetworkDB and NetworkDBPropertyData are not touched here; only the network dialog in
        ' uxNetworkDbButton_Click sets them.
        Return True

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.UpdateOptionsInMemory", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' The order of steps matters. A blocking CheckQuotesDB result stops everything. Otherwise
    ''' ChangeToNewQuotesDB really switches the order engine and shows its own dialog on failure.
    ''' That call builds the QuotesDBChanged arguments with ChangeToNewCustomerDB, which switches the
    ''' address book before the CheckCustomerDB step below runs; RaiseEvent builds them only when a
    ''' handler is joined to the event, and none is.
    ''' </summary>
    Public Overrides Function ValidatePanel() As Boolean
        ' Each later step runs only while this is still True, so the first failing step decides
        ' where focus goes and whether a dialog was shown.
        Dim bIsOKToClose As Boolean = True

        ' First see if the quotes database is good
        If CheckQuotesDB(True) = MsgBoxStyle.Exclamation Then
            ' It's bad.  Put the focus on the qdb location text...
            SetFocusToQuotesDatabaseTextBox()
            ' Only Exclamation blocks here. An Information result, such as a quotes file on a
            ' network drive, lets validation go on to the switch below.
            bIsOKToClose = False
        End If

        ' Next see if the quotes database was changed - it can't be "bad", but changing to it isn't possible - bail
        If bIsOKToClose AndAlso Not ChangeToNewQuotesDB() Then
            ' Put the cursor at the new Quotes DB Location
            SetFocusToQuotesDatabaseTextBox()
            ' ChangeToNewQuotesDB returns False when it tried a switch that did not report
            ' SuccessfullyConnected, after showing its own dialog; an unchanged location returns
            ' True.
            bIsOKToClose = False
        End If

        ' Now see if the address book is good
        If bIsOKToClose AndAlso CheckCustomerDB() = MsgBoxStyle.Exclamation Then
            ' It's bad.  Put the focus on the address book location text...
            SetFocusToCustomerDataBaseTextBox()
            ' CheckCustomerDB runs here without showMsgBox, so a bad address book shows only the
            ' exclamation icon and its tooltip, not a dialog.
            bIsOKToClose = False
        End If

        Return bIsOKToClose

    End Function

    ''' <summary>
    ''' Copies from m_userControlData, not from the controls. Edits reach disk only after
    ''' UpdateOptionsInMemory, called directly or through CheckQuotesDB, has copied them. On an
    ''' exception, properties assigned before it stay set on midevioSettings, and the exception text
    ''' goes back through errorDescription.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(midevioSettings As ISettings, ByRef errorDescription As String) As Boolean
        Try
            midevioSettings.ArchiveFolder = m_userControlData.ArchiveFolder
            midevioSettings.AutoCheckForUpdates = m_userControlData.AutoCheckForupdates
            midevioSettings.CustomerDB = m_userControlData.CustomerDB
            midevioSettings.MIDEVIOOrderEngineMDB = m_userControlData.MidevioOrderEngineMDB
            midevioSettings.ExportFolder = m_userControlData.ExportFolder
            midevioSettings.ImportFolder = m_userControlData.ImportFolder
            midevioSettings.UpdateFolder = m_userControlData.UpdateFolder
            midevioSettings.UseExternalAddressBook = m_userControlData.UseExternalAddressBook
            ' These two values reach m_userControlData only through uxNetworkDbButton_Click,
            ' because UpdateOptionsInMemory does not copy them.
            midevioSettings.UseNetworkDB = m_userControlData.UseNetworkDB
            midevioSettings.NetworkDBPropertyData = m_userControlData.NetworkDBPropertyData

            Return True

        Catch ex As Exception
            errorDescription = ex.ToString
            Return False
        End Try
    End Function

    Public Event QuotesDBChanged As EventHandler(Of FileLocationsQuoteDBChangedEventArgs)

    ''' <summary>
    ''' Ctrl+E flips the visibility of each address book control on its own, while the info icon
    ''' follows the text box. LoadOptions shows all six together when the box has text, so from that
    ''' state one press hides them all and the next shows them again.
    ''' </summary>
    Public Overrides Sub ApplyShortCutKeys(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.E AndAlso e.Control Then
            uxUseExternalAddressBookCheckBox.Visible = Not uxUseExternalAddressBookCheckBox.Visible
            uxFindCustomerDbButton.Visible = Not uxFindCustomerDbButton.Visible
            uxExternalAddressBookLabel.Visible = Not uxExternalAddressBookLabel.Visible
            uxExternalAddressBookLineLabel.Visible = Not uxExternalAddressBookLineLabel.Visible
            uxCustomerDbTextBox.Visible = Not uxCustomerDbTextBox.Visible
            uxCustomerDbInfoPictureBox.Visible = uxCustomerDbTextBox.Visible

            ' Marking the key handled stops it from being processed further after this handler.
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Rates the quotes location and returns the rating: Exclamation blocks closing, Information
    ''' shows an icon but allows closing, and OkOnly hides the icon. Each outcome also sets the
    ''' tooltip that the dialog reuses as its text. If an error reaches ErrorHandler and ErrorIn
    ''' returns, the result is 0, which is the value of MsgBoxStyle.OkOnly.
    ''' </summary>
    Private Function CheckQuotesDB(Optional showMsgBox As Boolean = False) As MsgBoxStyle
        On Error GoTo ErrorHandler

        Dim vNewMessageType As MsgBoxStyle
        Dim strNewQuotesDatabase As String

        ' Grab the DB if connecting to the Network Server
        Dim networkServer As String = String.Empty
        Dim networkDB As String = String.Empty
        Dim networkSql2005 As Boolean
        Dim networkUserName As String = String.Empty
        Dim networkPass As String = String.Empty
        Dim lastChecked As String
        Dim failureType As ConnectionFailureTypes = Nothing
        ' Assume there is a quotes DB change -- until if we swap back to the original QDB
        Dim quotesDBChanged As Boolean = True

        ' The network branch only checks the connection details and never calls
        ' UpdateOptionsInMemory, so the switch to an edited SQL database happens later in
        ' ValidatePanel through ChangeToNewQuotesDB.
        If m_userControlData.UseNetworkDB Then

            ' Unpacks the edited property bag, as set by the network dialog, into the five locals
            ' that the tests below read.
            MiscFunctions.ReadNetworkDbPropertiesFromPropertyBag(
                m_userControlData.NetworkDBPropertyData,
                networkServer,
                networkDB,
                networkSql2005,
                networkUserName,
                networkPass)

            ' Make sure all required fields are filled in.
            If String.IsNullOrEmpty(networkServer) Then
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                     My.Resources.I18nFOptions.AServerNameHasNotBeenSpecified)
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf String.IsNullOrEmpty(networkDB) Then
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                     My.Resources.I18nFOptions.ADatabaseNameHasNotBeenSpecified)
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf Not networkSql2005 AndAlso String.IsNullOrEmpty(networkUserName) Then
                ' When networkSql2005 is False a user name is required, as the tooltip text
                ' states. The password is not tested, so an empty one passes this step.
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                     My.Resources.I18nFOptions.AUserNameIsRequiredForSQLAuthentication)
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf Not _
                m_orderEngine.IsValidSqlQuotesDatabase(networkServer, networkDB, networkSql2005,
                                                       networkUserName, networkPass, failureType, lastChecked) _
                Then

                ' Maps the engine's failure reason to a tooltip. Any value other than the three
                ' listed, including the zero value failureType starts with, gets the unknown-error
                ' text.
                Select Case failureType
                    Case ConnectionFailureTypes.DatabaseNotValid
                        ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                            My.Resources.I18nFOptions.TheSqlQuoteDatabaseYouSelectedDoesNotExist)
                    Case ConnectionFailureTypes.DatabaseNotQDB
                        ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                            My.Resources.I18nFOptions.YouSelectedADatabaseWhichDoesNotAppearToContainAQuoteDatabase)
                    Case ConnectionFailureTypes.PermissionProblem
                        ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                            My.Resources.I18nFOptions.
                            YouDoNotHaveTheNecessaryAccessToTheInformationInTheSelectedQuoteDatabase)
                    Case Else
                        ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                            My.Resources.I18nFOptions.AnUnknownErrorHasOccurredWhileValidatingTheQuoteDatabase)
                End Select

                vNewMessageType = MsgBoxStyle.Exclamation
            Else ' The Sql quotes database is good!
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                    My.Resources.I18nFOptions.YouAreCurrentlyUsingANetworkSQLServerQuoteDatabase)
                vNewMessageType = MsgBoxStyle.Information
                showMsgBox = False ' No need to show the message again.
            End If

        Else
            ' Testing for the .mdb file already having path information and verifying that it exists
            'Make sure to prevent runtime errors when sending a null value to the IsPathSamePath function
            If Not String.IsNullOrEmpty(uxQuotesDatabaseTextBox.Text) Then
                ' Path choice, traced: box "D:\q\quotes.mdb" checks that trimmed text; an empty
                ' box with stored "D:\q\quotes.mdb" checks the stored file; both empty gives an
                ' empty path and the "no database" warning below.
                strNewQuotesDatabase = Trim(uxQuotesDatabaseTextBox.Text)
            ElseIf String.IsNullOrEmpty(m_userControlData.MidevioOrderEngineMDB) _
            AndAlso String.IsNullOrEmpty(uxQuotesDatabaseTextBox.Text) Then
                strNewQuotesDatabase = String.Empty
            Else
                strNewQuotesDatabase = m_userControlData.MidevioOrderEngineMDB
            End If

            ' If we aren't connected already...
            If String.IsNullOrEmpty(strNewQuotesDatabase) Then
                ' No quotes database has been selected.
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox, My.Resources.I18nFOptions.NoQuoteDatabaseHasBeenSpecified)
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf Not File.Exists(strNewQuotesDatabase) Then
                ' Chosen quotes database does not exist.
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox, My.Resources.I18nFOptions.TheQuoteDatabaseYouSelectedDoesNotExist)
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf m_quoteDBModification = FileDateTime(strNewQuotesDatabase) _
            AndAlso IsPathSamePath(m_userControlData.MidevioOrderEngineMDB, strNewQuotesDatabase) Then
                ' Reached when the file still has the timestamp recorded in LoadOptions and sits
                ' at the stored path. It is treated as unchanged and no icon is shown.
                ' UpdateOptionsInMemory then stores the other boxes without switching, because its
                ' own path test finds no difference.
                vNewMessageType = MsgBoxStyle.OkOnly

                ' Update the properties - just in case (to keep the database from getting
                ' unnecessary reloads or exports.
                UpdateOptionsInMemory()
            ElseIf 0 <> (GetAttr(strNewQuotesDatabase) And FileAttribute.ReadOnly) Then
                'No need to check Customer Database if Quote Database is read only
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox, My.Resources.I18nFOptions.TheQuoteDatabaseYouSelectedIsReadOnly)
                ' The ReadOnly bit is tested with a bitwise And, so a file that has ReadOnly
                ' together with other attributes still gives a non-zero result and is rejected.
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf Not m_orderEngine.IsValidAccessQuotesDatabase(strNewQuotesDatabase) Then
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                    My.Resources.I18nFOptions.YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabase)
                ' IsValidAccessQuotesDatabase is reached only after the file is known to exist, to
                ' differ from the unchanged case above, and to be writable.
                vNewMessageType = MsgBoxStyle.Exclamation
            ElseIf (IsPathNetPath(strNewQuotesDatabase)) Then
                ' Is on a net drive or specified as a UNC path - inform the user.
                ToolTip1.SetToolTip(uxQuotesDbInfoPictureBox,
                    My.Resources.I18nFOptions.YouHaveSelectedAQuotesDatabaseOnARemoteComputer)
                ' A network-drive file is accepted with an information icon but is not stored or
                ' switched here; that waits for ChangeToNewQuotesDB in ValidatePanel.
                vNewMessageType = MsgBoxStyle.Information

                With m_userControlData
                    If Not .UseNetworkDB AndAlso IsPathSamePath(.MidevioOrderEngineMDB, strNewQuotesDatabase) Then
                        ' When the network-drive path is the one already stored, quotesDBChanged
                        ' turns False and suppresses the dialog below. For example, stored and box
                        ' both "\\srv\q\quotes.mdb" gives the icon but no dialog.
                        quotesDBChanged = False
                    End If
                End With
            Else
                vNewMessageType = MsgBoxStyle.OkOnly

                ' UpdateOptionsInMemory copies every box into m_userControlData. When the box path
                ' differs from MidevioOrderEngineMDB, it first calls ChangeToNewQuotesDB. So when a
                ' new local file passes this check, the order engine is already switched to it,
                ' even from the Validating handler, which shows no dialog.
                UpdateOptionsInMemory()
            End If
        End If

        ' The picture box mirrors the rating. OkOnly hides it but leaves the earlier tooltip text
        ' in place.
        With uxQuotesDbInfoPictureBox
            Select Case vNewMessageType
                Case MsgBoxStyle.Exclamation
                    .Image = m_iconExclamation
                    .Visible = True
                Case MsgBoxStyle.Information
                    .Image = m_iconInformation
                    .Visible = True
                Case Else
                    .Visible = False
            End Select
        End With

        ' If we should be showing the message (update just the db), show it.
        If showMsgBox AndAlso MsgBoxStyle.OkOnly <> vNewMessageType Then
            ' A dialog appears only when asked for, when the rating is not OkOnly and when
            ' quotesDBChanged is still True. The network branch forces showMsgBox to False on
            ' success, so a good SQL database never shows one.
            If quotesDBChanged Then
                ' The dialog text is read back from the tooltip set above, so each branch's
                ' message is written only once.
                CustomControls.TaskDialog.TaskDialog.Show(ToolTip1.GetToolTip(uxQuotesDbInfoPictureBox), vNewMessageType)
            End If
        End If

        Return vNewMessageType
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.CheckQuotesDB(showMsgBox)", showMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Rates the address book the same way CheckQuotesDB rates the quotes database, but it only
    ''' sets the icon, the tooltip and an optional dialog; the switching is done by
    ''' ChangeToNewCustomerDB. An unchecked box gives OkOnly whatever the path holds.
    ''' </summary>
    Private Function CheckCustomerDB(Optional showMsgBox As Boolean = False) As MsgBoxStyle
        On Error GoTo ErrorHandler

        Dim result As MsgBoxStyle
        ' Every test below uses this trimmed copy of the box text.
        Dim strNewCustomerDatabase As String = Trim(uxCustomerDbTextBox.Text)

        If Not uxUseExternalAddressBookCheckBox.Checked Then
            result = MsgBoxStyle.OkOnly
        ElseIf String.IsNullOrEmpty(strNewCustomerDatabase) Then
            ToolTip1.SetToolTip(uxCustomerDbInfoPictureBox, My.Resources.I18nFOptions.NoAddressBookHasBeenSpecified)
            result = MsgBoxStyle.Exclamation
        ElseIf Not File.Exists(strNewCustomerDatabase) Then
            ToolTip1.SetToolTip(uxCustomerDbInfoPictureBox, My.Resources.I18nFOptions.TheAddressBookYouSelectedDoesNotExist)
            result = MsgBoxStyle.Exclamation
        ElseIf m_orderEngine.IsValidAccessQuotesDatabase(strNewCustomerDatabase) Then
            'This checks if the customer/order database selected is in fact a quote database, it will throw a warning
            ToolTip1.SetToolTip(uxCustomerDbInfoPictureBox,
                My.Resources.I18nFOptions.YouSelectedAFileWhichAppearsToContainAQuoteDatabase)
            ' A file that opens as a valid quotes database is rejected before the address book
            ' test runs, so the address book can't point at a quotes file.
            result = MsgBoxStyle.Exclamation
        ElseIf Not m_orderEngine.IsValidAccessCustomerDatabase(strNewCustomerDatabase) Then
            ToolTip1.SetToolTip(uxCustomerDbInfoPictureBox,
                My.Resources.I18nFOptions.YouSelectedAFileWhichDoesNotAppearToContainAnAddressBook)
            result = MsgBoxStyle.Exclamation
        Else
            result = MsgBoxStyle.OkOnly
        End If

        With uxCustomerDbInfoPictureBox
            Select Case result
                Case MsgBoxStyle.Information
                    .Image = m_iconInformation
                    .Visible = True
                Case MsgBoxStyle.Exclamation
                    .Image = m_iconExclamation
                    .Visible = True
                Case Else
                    .Visible = False
            End Select
        End With

        ' Only the browse button passes True. The Validating and check box handlers and
        ' ValidatePanel show just the icon.
        If showMsgBox AndAlso result <> MsgBoxStyle.OkOnly Then
            CustomControls.TaskDialog.TaskDialog.Show(ToolTip1.GetToolTip(uxCustomerDbInfoPictureBox), result)
        End If

        Return result
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.CheckCustomerDB(showMsgBox)", showMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Compares the edited quotes location with the settings in force in the container, and asks
    ''' the order engine to switch when they differ. Returns True when nothing needed switching or
    ''' the switch reported SuccessfullyConnected; otherwise it returns False after a dialog naming
    ''' the reason. If an error reaches ErrorHandler and ErrorIn returns, the result is also False.
    ''' </summary>
    Private Function ChangeToNewQuotesDB() As Boolean
        On Error GoTo ErrorHandler

        Dim failureType As Integer

        Dim oldNetworkServer As String = String.Empty
        Dim newNetworkServer As String = String.Empty
        Dim oldNetworkDB As String = String.Empty
        Dim newNetworkDB As String = String.Empty
        ' The Sql2005 flags default to True and the strings to empty, so a side whose property bag
        ' is empty compares as those defaults. For example, both bags empty while the settings in
        ' force use a network database counts as unchanged.
        Dim oldNetworkSql2005 As Boolean = True
        Dim newNetworkSql2005 As Boolean = True
        Dim oldNetworkUserName As String = String.Empty
        Dim newNetworkUserName As String = String.Empty
        Dim oldNetworkPass As String = String.Empty
        Dim newNetworkPass As String = String.Empty

        Dim newPropertyBagValues As String = String.Empty
        Dim currentUseNetworkDatabase As Boolean

        With m_userControlData
            ' Has anything changed?
            Dim quotesDatabaseSame As Boolean = False

            'Check if the existing quote database information has changed
            currentUseNetworkDatabase = MyQuickQuoteContainerProperty.QQContainer.Settings.UseNetworkDB
            If m_userControlData.UseNetworkDB Then
                ' newPropertyBagValues receives the property bag of the settings in force and is
                ' parsed into the old variables; the edited bag is parsed into the new variables.
                newPropertyBagValues = MyQuickQuoteContainerProperty.QQContainer.Settings.NetworkDBPropertyData
                If Not String.IsNullOrEmpty(newPropertyBagValues) Then _
                    MiscFunctions.ReadNetworkDbPropertiesFromPropertyBag(newPropertyBagValues, oldNetworkServer,
                                                                         oldNetworkDB, oldNetworkSql2005,
                                                                         oldNetworkUserName, oldNetworkPass)
                If Not String.IsNullOrEmpty(m_userControlData.NetworkDBPropertyData) Then _
                    MiscFunctions.ReadNetworkDbPropertiesFromPropertyBag(m_userControlData.NetworkDBPropertyData, newNetworkServer, newNetworkDB, newNetworkSql2005, newNetworkUserName, newNetworkPass)

                ' Server, database and user name compare without regard to case. The password
                ' compares exactly, so "Ab" against "ab" counts as a change and triggers a switch.
                If currentUseNetworkDatabase = True _
                    AndAlso String.Equals(oldNetworkServer, newNetworkServer, StringComparison.OrdinalIgnoreCase) _
                    AndAlso String.Equals(oldNetworkDB, newNetworkDB, StringComparison.OrdinalIgnoreCase) _
                    AndAlso oldNetworkSql2005 = newNetworkSql2005 _
                    AndAlso String.Equals(oldNetworkUserName, newNetworkUserName, StringComparison.OrdinalIgnoreCase) _
                    AndAlso String.Equals(oldNetworkPass, newNetworkPass, StringComparison.Ordinal) _
                Then
                    quotesDatabaseSame = True
                Else
                    quotesDatabaseSame = False
                    'The ChangeToNewSQLQuotesDB below doesn't get current or new database information(server or database name or the DB type)
                    'So just pass what's currently being evaluated.  
                    'I. E., One of these SQL Server related values has changed.
                    failureType = m_orderEngine.ChangeToNewSqlQuotesDb(newNetworkServer, newNetworkDB, newNetworkSql2005,
                                                                       newNetworkUserName, newNetworkPass)
                End If

            Else

                'changing quotes database from SQL to Access
                ' Check for changes here - no need to re-load entire database unnecessarily
                If Not String.IsNullOrEmpty(.MidevioOrderEngineMDB) AndAlso
                    Not currentUseNetworkDatabase _
                AndAlso IsPathSamePath(.MidevioOrderEngineMDB, uxQuotesDatabaseTextBox.Text) _
                Then
                    ' Unchanged means a stored path exists, the settings in force already use a
                    ' local file, and the box names the same path. Traced: stored "D:\q.mdb",
                    ' settings in force on SQL and box "D:\q.mdb" still switches, because the mode
                    ' changes.
                    quotesDatabaseSame = True
                Else
                    quotesDatabaseSame = False
                    ' The new path is the untrimmed box text, not the value held in
                    ' m_userControlData.
                    failureType = m_orderEngine.ChangeToNewAccessQuotesDb(uxQuotesDatabaseTextBox.Text)

                    ' FUpdateDatabase runs only when the switch returned 0. It is built with
                    ' False, run with this panel passed in, and disposed by Using.
                    If failureType = 0 Then
                        ' Remove Deleted Quotes
                        Using DBUpd As New FUpdateDatabase(False)
                            DBUpd.RunUpdate(Me)
                        End Using
                    End If
                End If

            End If

            If quotesDatabaseSame Then
                'Cancel the database change because it wouldn't cause a change
                ' Not really a failure situation - nothing changed.
            Else
                Select Case failureType
                    Case ConnectionFailureTypes.SuccessfullyConnected
                        ' On success the engine is refreshed and the flag turned True, so the
                        ' method reports the location as usable.
                        MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Refresh()
                        quotesDatabaseSame = True
                    ' DatabaseNotValid and DatabaseCorrupt show the same message, filled with the
                    ' company short name and product name from the configuration.
                    Case ConnectionFailureTypes.DatabaseNotValid
                        CustomControls.TaskDialog.TaskDialog.Show(
                            String.Format(
                                My.Resources.I18nFOptions.mc_MsgInvalidQuotesDB, m_config.CompanyShortName,
                                m_config.ProductName), MsgBoxStyle.Exclamation)
                    Case ConnectionFailureTypes.DatabaseCorrupt
                        CustomControls.TaskDialog.TaskDialog.Show(
                            String.Format(
                                My.Resources.I18nFOptions.mc_MsgInvalidQuotesDB, m_config.CompanyShortName,
                                m_config.ProductName), MsgBoxStyle.Exclamation)
                    Case ConnectionFailureTypes.LoginFailed
                        CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.mc_MsgInvalidLogin,
                                                       MsgBoxStyle.Exclamation)
                    ' Any other reason, such as PermissionProblem, shows the information notice
                    ' and leaves the method returning False.
                    Case Else
                        CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.TheQuoteDatabaseWasNotChanged,
                                                   MsgBoxStyle.Information)
                End Select


            End If

            ' Raised on every pass that gets here, whether or not the quotes database changed or
            ' the switch failed. The arguments carry ChangeToNewCustomerDB's result; RaiseEvent builds
            ' them, and so runs it, only when a handler is joined to the event, and none is.
            RaiseEvent QuotesDBChanged(Me, New FileLocationsQuoteDBChangedEventArgs(ChangeToNewCustomerDB()))

            ' True lets ValidatePanel go on to the address book check; False makes it refocus the
            ' quotes box.
            Return quotesDatabaseSame
        End With

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.ChangeToNewQuotesDB", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Returns True when the external address book is off and the settings in force use none, or
    ''' when its setting and path are unchanged. Otherwise it asks the order engine to switch (back
    ''' to the quotes database when the box is unchecked), and shows a dialog for any result but
    ''' SuccessfullyConnected.
    ''' </summary>
    Private Function ChangeToNewCustomerDB() As Boolean
        On Error GoTo ErrorHandler

        Dim failureType As Integer

        Dim success As Boolean = False

        If Not uxUseExternalAddressBookCheckBox.Checked AndAlso Not MyQuickQuoteContainerProperty.QQContainer.Settings.UseExternalAddressBook Then
            Return True
        End If

        With m_userControlData
            ' Check for changes here - this would happen only if someone selected
            ' an existing address book (exactly the same one that may have been selected
            ' previously, but in that case the values would not have changed AND the user
            ' theoretically did not change the quotes database location (not according to
            ' user settings, but what is in the text box they are looking at right now)
            '   If nothing changed, let rest of editor know it is safe to continue
            If .UseExternalAddressBook = uxUseExternalAddressBookCheckBox.Checked Then
                ' Unchanged means the edited flag still matches m_userControlData and the box
                ' names the same file, or both paths are empty. Once UpdateOptionsInMemory has
                ' run, both values equal the boxes, so this test succeeds.
                If IsPathSamePath(.CustomerDB, uxCustomerDbTextBox.Text) Then
                    success = True
                ElseIf String.IsNullOrEmpty(uxCustomerDbTextBox.Text) _
                AndAlso String.IsNullOrEmpty(.CustomerDB) Then
                    success = True
                End If
            End If
        End With

        If Not (success) Then
            ' Turning the box off while the settings in force use an external book points customer
            ' data back at the quotes database; any other change opens the file in the box.
            ' Traced: in force off, box checked with "E:\ab.mdb" goes to
            ' ChangeToNewAccessCustomerDb.
            If MyQuickQuoteContainerProperty.QQContainer.Settings.UseExternalAddressBook AndAlso Not uxUseExternalAddressBookCheckBox.Checked Then
                failureType = m_orderEngine.ChangeCustomerDbToQuoteDb()
            Else
                Dim OleDbConnectionString As String = uxCustomerDbTextBox.Text
                failureType = m_orderEngine.ChangeToNewAccessCustomerDb(OleDbConnectionString)
                ' CustomerDB takes the box path whatever the engine returns, so a later call finds
                ' it unchanged and does not retry.
                m_userControlData.CustomerDB = uxCustomerDbTextBox.Text
            End If

            Select Case failureType
                Case ConnectionFailureTypes.SuccessfullyConnected
                    success = True
                Case ConnectionFailureTypes.DatabaseNotValid
                    CustomControls.TaskDialog.TaskDialog.Show(
                        String.Format(
                            My.Resources.I18nFOptions.mc_MsgInvalidCustDB, m_config.CompanyShortName,
                            m_config.ProductName), MsgBoxStyle.Exclamation)
                Case ConnectionFailureTypes.DatabaseCorrupt
                    CustomControls.TaskDialog.TaskDialog.Show(
                        String.Format(
                            My.Resources.I18nFOptions.mc_MsgInvalidCustDB, m_config.CompanyShortName,
                            m_config.ProductName), MsgBoxStyle.Exclamation)
                ' Any other result, LoginFailed and PermissionProblem included, gives the "not
                ' changed" notice and leaves success False.
                Case Else
                    CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.TheAddressBookWasNotChanged,
                                               MsgBoxStyle.Information)
            End Select
        End If

        Return success
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.ChangeToNewCustomerDB", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

#Region " Event Procs "
    Private Sub uxQuotesDatabaseTextBox_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxQuotesDatabaseTextBox.Click
        On Error GoTo ErrorHandler

        SelectTextOnEnter(CType(sender, TextBoxBase), False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxQuotesDatabaseTextBox_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxQuotesDatabaseTextBox_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles uxQuotesDatabaseTextBox.TextChanged
        On Error GoTo ErrorHandler

        With m_userControlData

            ' When no path is stored, this writes "C:\" into m_userControlData so IsPathSamePath
            ' gets a non-empty value. From then on, the emptiness checks on MidevioOrderEngineMDB in
            ' CheckQuotesDB and ChangeToNewQuotesDB treat the path as set.
            If String.IsNullOrEmpty(.MidevioOrderEngineMDB) Then
                .MidevioOrderEngineMDB = "C:\"
            End If
            ' OptionsQuoteDatabaseChanged follows every keystroke: True while the box differs from
            ' the stored path, and False once it matches again. Traced: stored empty and the user
            ' types "D:\q.mdb"; the stored value becomes "C:\", the paths differ, and the flag is
            ' True.
            If FileFunctions.IsPathSamePath(uxQuotesDatabaseTextBox.Text, .MidevioOrderEngineMDB) = False Then
                .OptionsQuoteDatabaseChanged = True
            Else
                .OptionsQuoteDatabaseChanged = False
            End If

        End With

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxQuotesDatabaseTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxQuotesDatabaseTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) _
        Handles uxQuotesDatabaseTextBox.Validating
        On Error GoTo ErrorHandler

        ' Runs without a dialog and never sets e.Cancel, so this handler does not hold focus in
        ' the box. Besides the icon and tooltip, a valid new local file is stored and switched
        ' through UpdateOptionsInMemory.
        CheckQuotesDB()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxQuotesDatabaseTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxFindQuotesDbButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxFindQuotesDbButton.Click
        On Error GoTo ErrorHandler

        Using dlgOpen As OpenFileDialog = New OpenFileDialog()
            With dlgOpen
                .Title = My.Resources.I18nFOptions.OpenQuoteDatabase
                ' Only .mdb files are listed, and CheckFileExists makes the dialog refuse names
                ' that don't exist.
                .Filter = "(*.mdb)|*.mdb"
                .CheckFileExists = True
                If Not String.IsNullOrEmpty(uxQuotesDatabaseTextBox.Text) Then
                    .FileName = uxQuotesDatabaseTextBox.Text
                Else
                    .InitialDirectory = My.Application.Info.DirectoryPath
                End If
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' Checked again because a name can be typed in the dialog's file box. ToLower
                    ' makes the test case-insensitive, so "Q.MDB" passes.
                    If Path.GetExtension(.FileName).ToLower.Equals(".mdb") = False Then
                        CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.YouMustSelectAMSAccess2007Database,
                                                       MsgBoxStyle.Exclamation)
                    Else
                        ' Setting the text raises TextChanged, which updates
                        ' OptionsQuoteDatabaseChanged; SelectionStart then puts the caret after
                        ' the last character.
                        uxQuotesDatabaseTextBox.Text = .FileName
                        uxQuotesDatabaseTextBox.SelectionStart = Len(.FileName)

                        'This should be done to update accordingly
                        CheckQuotesDB(False)

                        ' If the new QDB is not the same as the old one, then show a warning
                        If (Not FileFunctions.IsPathSamePath(.FileName, m_userControlData.MidevioOrderEngineMDB)) Then
                            ' CheckQuotesDB may already have stored the chosen path through
                            ' UpdateOptionsInMemory, so this test is true only when it stopped
                            ' before that step, for example on a read-only file or a network-drive
                            ' path.
                            CustomerQuotesDBChanged = True
                        End If
                    End If
                End If
            End With
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxFindQuotesDbButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxQuotesBackupOptionsButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxQuotesBackupOptionsButton.Click
        On Error GoTo ErrorHandler

        ' Opens the backup options modally; nothing is read back from that form here.
        Using frmQuotesBackupOptions As New FQuotesDbBackupOptions()
            frmQuotesBackupOptions.ShowDialog(Me)
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxQuotesBackupOptionsButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxNetworkDbButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxNetworkDbButton.Click
        On Error GoTo ErrorHandler

        Using frmSqlLoginInfo As New FSqlLoginInfo()
            ' The login form starts from the edited mode and property bag, and both are copied
            ' back only when it closes with OK.
            frmSqlLoginInfo.InitializeObject(m_userControlData.UseNetworkDB, m_userControlData.NetworkDBPropertyData)
            If frmSqlLoginInfo.ShowDialog(Me) = DialogResult.OK Then
                m_userControlData.UseNetworkDB = frmSqlLoginInfo.UseNetworkDB
                m_userControlData.NetworkDBPropertyData = frmSqlLoginInfo.NetworkPropertyData
            End If
        End Using

        ' Runs after the form closes whatever its result, so the path box and browse button follow
        ' the edited mode. CheckQuotesDB then refreshes the icon without a dialog.
        SetTextBoxEnabled(uxQuotesDatabaseTextBox, Not (m_userControlData.UseNetworkDB))
        uxFindQuotesDbButton.Enabled = Not (m_userControlData.UseNetworkDB)
        CheckQuotesDB()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxNetworkDbButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Pairs Enabled with a back colour, Window when editable and Control when locked, so a locked
    ''' box looks like the surface behind it.
    ''' </summary>
    Private Sub SetTextBoxEnabled(txtBox As System.Windows.Forms.TextBoxBase,
                                  isEnabled As Boolean)
        On Error GoTo ErrorHandler

        txtBox.Enabled = isEnabled
        If isEnabled Then
            txtBox.BackColor = SystemColors.Window
        Else
            txtBox.BackColor = SystemColors.Control
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.SetTextBoxEnabled(txtBox,isEnabled)", New Object() {txtBox, isEnabled}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Private Sub uxExportFolderTextBox_Enter(sender As System.Object, e As System.EventArgs) _
        Handles uxExportFolderTextBox.Enter
        On Error GoTo ErrorHandler

        ' While the box has focus its browse button does not cause validation, so clicking it
        ' skips this box's Validating check and its missing-folder message. Leave turns validation
        ' back on.
        uxFindExportFolderButton.CausesValidation = False
        SelectTextOnEnter(CType(sender, System.Windows.Forms.TextBox), False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxExportFolderTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxExportFolderTextBox_Leave(sender As System.Object, e As System.EventArgs) _
        Handles uxExportFolderTextBox.Leave
        On Error GoTo ErrorHandler

        uxFindExportFolderButton.CausesValidation = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxExportFolderTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxExportFolderTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) _
        Handles uxExportFolderTextBox.Validating
        On Error GoTo ErrorHandler

        ' Directory.Exists is False for an empty or missing folder, and e.Cancel then keeps focus
        ' in the box. For example, clearing the box and pressing Tab shows the message and leaves
        ' the cursor there.
        If Not Directory.Exists(uxExportFolderTextBox.Text) Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.mc_MsgMissingFolder, MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxExportFolderTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxFindExportFolderButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxFindExportFolderButton.Click
        On Error GoTo ErrorHandler

        Using fbdlgdlg As FolderBrowserDialog = New FolderBrowserDialog()
            With fbdlgdlg
                .Description = My.Resources.I18nFOptions.SelectTheFolderForCreatingExportedQuotes
                ' The browser opens at the typed folder if it exists, otherwise at the program's
                ' folder. Cancel leaves the box as it was.
                If Directory.Exists(uxExportFolderTextBox.Text) Then
                    .SelectedPath = uxExportFolderTextBox.Text
                Else
                    .SelectedPath = My.Application.Info.DirectoryPath
                End If
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    uxExportFolderTextBox.Text = .SelectedPath
                End If
            End With
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxFindExportFolderButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxImportFolderTextBox_Enter(sender As System.Object, e As System.EventArgs) _
        Handles uxImportFolderTextBox.Enter
        ' Same validation switch as the export folder, so the browse button can be clicked while
        ' this box holds an invalid folder.
        uxFindImportFolderButton.CausesValidation = False
        SelectTextOnEnter(CType(sender, System.Windows.Forms.TextBox), False)

    End Sub

    Private Sub uxImportFolderTextBox_Leave(sender As System.Object, e As System.EventArgs) _
        Handles uxImportFolderTextBox.Leave
        On Error GoTo ErrorHandler

        uxFindImportFolderButton.CausesValidation = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxImportFolderTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxImportFolderTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) _
        Handles uxImportFolderTextBox.Validating
        On Error GoTo ErrorHandler

        ' Same rule as the export folder: an empty or missing folder blocks leaving the box.
        If Not Directory.Exists(uxImportFolderTextBox.Text) Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.mc_MsgMissingFolder, MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxImportFolderTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxFindImportFolderButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxFindImportFolderButton.Click
        On Error GoTo ErrorHandler

        Using fbdlgdlg As FolderBrowserDialog = New FolderBrowserDialog()
            With fbdlgdlg
                .Description = My.Resources.I18nFOptions.SelectAFolderWhichContainsQuotesToImport
                ' Starts at the typed folder only if it exists; otherwise at the program's folder.
                If Directory.Exists(uxImportFolderTextBox.Text) Then
                    .SelectedPath = uxImportFolderTextBox.Text
                Else
                    .SelectedPath = My.Application.Info.DirectoryPath
                End If
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    uxImportFolderTextBox.Text = .SelectedPath
                End If
            End With
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxFindImportFolderButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxArchiveFolderTextBox_Enter(sender As System.Object, e As System.EventArgs) _
        Handles uxArchiveFolderTextBox.Enter
        On Error GoTo ErrorHandler

        ' Same validation switch as the export folder, applied to the archive browse button.
        uxFindArchiveFolderButton.CausesValidation = False
        SelectTextOnEnter(CType(sender, System.Windows.Forms.TextBox), False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxArchiveFolderTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxArchiveFolderTextBox_Leave(sender As System.Object, e As System.EventArgs) _
        Handles uxArchiveFolderTextBox.Leave
        On Error GoTo ErrorHandler

        uxFindArchiveFolderButton.CausesValidation = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxArchiveFolderTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxArchiveFolderTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) _
        Handles uxArchiveFolderTextBox.Validating
        On Error GoTo ErrorHandler

        ' Same rule as the export folder: an empty or missing archive folder keeps focus in the
        ' box.
        If Not Directory.Exists(uxArchiveFolderTextBox.Text) Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.mc_MsgMissingFolder, MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxArchiveFolderTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxFindArchiveFolderButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxFindArchiveFolderButton.Click
        On Error GoTo ErrorHandler

        Using fbdlgdlg As FolderBrowserDialog = New FolderBrowserDialog()
            With fbdlgdlg
                .Description = My.Resources.I18nFOptions.SelectTheFolderForArchivedQuotes
                ' Starts at the typed archive folder only if it exists; otherwise at the program's
                ' folder.
                If Directory.Exists(uxArchiveFolderTextBox.Text) Then
                    .SelectedPath = uxArchiveFolderTextBox.Text
                Else
                    .SelectedPath = My.Application.Info.DirectoryPath
                End If
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    uxArchiveFolderTextBox.Text = .SelectedPath
                End If
            End With
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxFindArchiveFolderButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxUseExternalAddressBookCheckBox_CheckStateChanged(sender As System.Object, e As System.EventArgs) _
        Handles uxUseExternalAddressBookCheckBox.CheckStateChanged
        On Error GoTo ErrorHandler

        ' Also raised by LoadOptions when it sets Checked to a different value. Unchecking
        ' disables the box and hides the icon, since CheckCustomerDB returns OkOnly then.
        Dim useExternalAddressBook As Boolean = uxUseExternalAddressBookCheckBox.Checked
        SetTextBoxEnabled(uxCustomerDbTextBox, useExternalAddressBook)
        uxFindCustomerDbButton.Enabled = useExternalAddressBook
        CheckCustomerDB()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxUseExternalAddressBookCheckBox_CheckStateChanged(sender,e)",
                          New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxCustomerDbTextBox_Enter(sender As System.Object, e As System.EventArgs) _
        Handles uxCustomerDbTextBox.Enter
        On Error GoTo ErrorHandler

        SelectTextOnEnter(CType(sender, TextBoxBase), False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxCustomerDbTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) _
        Handles uxCustomerDbTextBox.Validating
        On Error GoTo ErrorHandler

        ' Icon only. e.Cancel is never set, so a bad address book does not hold focus in the box.
        CheckCustomerDB()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxCustomerDbTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxFindCustomerDbButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxFindCustomerDbButton.Click
        On Error GoTo ErrorHandler

        'Dictates what file dialog is presented to the user to select the correct database to use
        Using dlgOpen As OpenFileDialog = New OpenFileDialog()
            With dlgOpen
                .Title = My.Resources.I18nFOptions.OpenAddressBook
                ' The filter text comes from resources, unlike the fixed .mdb filter of the quotes
                ' browser.
                .Filter = My.Resources.I18nFOptions.AddressBookFilter
                .CheckFileExists = True
                If Not String.IsNullOrEmpty(uxCustomerDbTextBox.Text) Then
                    .FileName = uxCustomerDbTextBox.Text
                Else
                    .InitialDirectory = My.Application.Info.DirectoryPath
                End If
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' Unlike the quotes browser, the result is checked with a dialog right away,
                    ' and nothing is stored or switched here.
                    uxCustomerDbTextBox.Text = .FileName
                    uxCustomerDbTextBox.SelectionStart = Len(.FileName)

                    'This should be done to update accordingly
                    CheckCustomerDB(True)
                End If
            End With
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxFindCustomerDbButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxAutoCheckForUpdatesCheckBox_CheckStateChanged(sender As System.Object, e As System.EventArgs) _
        Handles uxAutoCheckForUpdatesCheckBox.CheckStateChanged
        On Error GoTo ErrorHandler

        ' Also raised by LoadOptions when it sets Checked to a different value, so the folder box
        ' starts in the right state.
        Dim checkForUpdate As Boolean = uxAutoCheckForUpdatesCheckBox.Checked
        SetTextBoxEnabled(uxAutoUpdatesFolderTextBox, checkForUpdate)
        uxFindAutoUpdatesFolderButton.Enabled = checkForUpdate

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxAutoCheckForUpdatesCheckBox_CheckStateChanged(sender,e)",
                          New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxAutoUpdatesFolderTextBox_Enter(sender As System.Object, e As System.EventArgs) _
        Handles uxAutoUpdatesFolderTextBox.Enter
        On Error GoTo ErrorHandler

        ' Same validation switch as the export folder, applied to the updates browse button.
        uxFindAutoUpdatesFolderButton.CausesValidation = False
        SelectTextOnEnter(CType(sender, System.Windows.Forms.TextBox), False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxAutoUpdatesFolderTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxAutoUpdatesFolderTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) _
        Handles uxAutoUpdatesFolderTextBox.Validating
        On Error GoTo ErrorHandler

        ' Same rule as the export folder. It applies even while automatic checking is off, as long
        ' as the box can take focus.
        If Not Directory.Exists(uxAutoUpdatesFolderTextBox.Text) Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.mc_MsgMissingFolder, MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxAutoUpdatesFolderTextBox_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxFindAutoUpdatesFolderButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxFindAutoUpdatesFolderButton.Click
        On Error GoTo ErrorHandler

        Using fbdlgdlg As FolderBrowserDialog = New FolderBrowserDialog()
            With fbdlgdlg
                .Description = My.Resources.I18nFOptions.SelectAFolderForDownloadingQuickQuoteUpdates
                If Directory.Exists(uxAutoUpdatesFolderTextBox.Text) Then
                    ' Starts at the typed updates folder only if it exists; otherwise at the
                    ' program's folder.
                    .SelectedPath = uxAutoUpdatesFolderTextBox.Text
                Else
                    .SelectedPath = My.Application.Info.DirectoryPath
                End If
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    uxAutoUpdatesFolderTextBox.Text = .SelectedPath
                End If
            End With
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxFindAutoUpdatesFolderButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxClearDownloadedUpdatesFolderButton_Click(sender As System.Object, e As System.EventArgs) _
        Handles uxClearDownloadedUpdatesFolderButton.Click
        On Error GoTo ErrorHandler


        'for all processes with the given processname...
        For Each p As Process In Process.GetProcessesByName("QQAutoUpdate")
            'if the process name starts with the phrase "QQAutoUpdate",
            ' kill that process...
            If p.ProcessName.StartsWith("QQAutoUpdate", StringComparison.OrdinalIgnoreCase) Then
                ' GetProcessesByName matches the whole process name, so the StartsWith test holds
                ' for each process returned, and every running QQAutoUpdate is killed before the
                ' updater is started below.
                p.Kill()
            End If
        Next

        ' The updater is taken from the program's folder. If it is missing, Process.Start raises
        ' an error that jumps to ErrorHandler before any file is deleted.
        Dim schedulaPath As String = Path.Combine(My.Application.Info.DirectoryPath, "QQAutoUpdate.exe")

        'release the locks on the files
        Process.Start(schedulaPath, "/clean")

        ' Process.Start returns without waiting, so the /clean run can still be going while the
        ' files below are deleted. A missing updates folder skips deletion, but /check is still
        ' started.
        If Directory.Exists(uxAutoUpdatesFolderTextBox.Text) Then
            ' process every file that starts with QQ and ends with CatalogNET.exe
            ' as well as every file that starts with the name QQ2Setup.exe

            ' process every file in the directory that matches the patterns
            Dim filesToDelete As String() = Directory.GetFiles(uxAutoUpdatesFolderTextBox.Text)
            ' GetFiles lists only the files directly in the folder; subfolders are left alone.
            Dim classLogger As Logger = LogManager.GetCurrentClassLogger()
            classLogger.Trace(filesToDelete.Length & " files to delete")
            For Each filePath As String In filesToDelete
                Dim fileName As String = System.IO.Path.GetFileName(filePath)

                ' Deleted names either start with QQ and end with CatalogNET.exe in any case, or
                ' start with QQ2Setup.exe under the default case-sensitive comparison. For
                ' example, "qq9CatalogNET.EXE" and "QQ2Setup.exe.part" are deleted, while
                ' "Notes.txt" stays.
                If fileName.StartsWith("QQ", StringComparison.OrdinalIgnoreCase) _
                AndAlso fileName.EndsWith("CatalogNET.exe", StringComparison.OrdinalIgnoreCase) Then
                    'ok, let's delete this one...
                ElseIf fileName.StartsWith("QQ2Setup.exe") Then
                    'ok, we need to delete this file
                Else
                    'this is no file that needs to get deleted
                    Continue For
                End If

                'delete the file
                TryFileDelete(filePath)
            Next
        End If

        'now start the process that checks for new releases and downloads
        ' those releases if we have them
        Process.Start(schedulaPath, "/check")

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxClearDownloadedUpdatesFolderButton_Click(sender,e)",
                          New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxAutoUpdatesFolderTextBox_Leave(sender As System.Object, e As System.EventArgs) _
        Handles uxAutoUpdatesFolderTextBox.Leave
        On Error GoTo ErrorHandler

        ' Turns validation back on for the updates browse button once focus leaves the box, so
        ' clicking it from elsewhere validates normally again.
        uxFindAutoUpdatesFolderButton.CausesValidation = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileLocationsOptionsPanel.uxAutoUpdatesFolderTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Carries one read-only flag set at construction; QuotesDBChanged delivers it with the panel
    ''' as sender.
    ''' </summary>
    Public Class FileLocationsQuoteDBChangedEventArgs : Inherits EventArgs

        Public Sub New(quotesDBChanged As Boolean)
            Me.NewQuotesDBChanged = quotesDBChanged
        End Sub

        Public ReadOnly NewQuotesDBChanged As Boolean
    End Class

End Class
End Namespace
