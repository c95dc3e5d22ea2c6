Option Compare Text

Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports CustomControls.TaskDialog
Imports EltaVex.Attributer.CatalogManager
Imports EltaVex.Attributer.Common
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports NLog
Imports QQUIManager

''' <summary>
''' Most routines here use On Error. After ErrorIn they fall out of the routine, so functions
''' return the default value of their return type rather than throwing. TrySetDatabaseMode,
''' DontShowThisMessageTaskDialog, CustomTaskDialog and StartAutoUpdate handle errors
''' differently.
''' </summary>
Friend Module MiscFunctions

    ''' <summary>
    ''' Only the corrupted-database branch of CompactQuotesDatabase writes to this logger.
    ''' </summary>
    Private mLogger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Creates a QQE file of the quote and stores it so we can send it email to support
    ''' so techs can look at our quotes without
    ''' having to recreate the quote themselves.
    ''' </summary>
    ''' <param name="owner">The owner form.</param>
    ''' <param name="quote">The quote.</param>
    ''' <param name="destFolder">The destination folder.</param>
    Public Function ArchiveQuoteToQQE(ByVal owner As System.Windows.Forms.Form, ByVal quote As IQuote, ByVal destFolder As String) As String
        On Error GoTo L0

        Dim sQQEFilename As String = String.Empty
        Dim sDestFolder As String = destFolder
        Dim sSaveQQEFileName As String = String.Empty
        ' The exporter takes an array of quotes, so the single quote is wrapped in a
        ' one-element array.
        Dim quotes(0) As IQuote
        quotes(0) = quote

        Dim qqeExporter As New QuoteExport.QqeExporter(quotes)

        If (String.IsNullOrEmpty(sSaveQQEFileName)) Then
            sSaveQQEFileName = qqeExporter.GenerateDefaultQqeFileName()
        End If

        ' The .qqe file is written to destFolder, and the returned path points there.
        Dim sQQEFilePath As String = Path.Combine(sDestFolder, sSaveQQEFileName)

        qqeExporter.ExportToQqeFile(QQContainer.Configuration.ApplicationTempFolder, sQQEFilePath, False, True)

        qqeExporter = Nothing

        Return sQQEFilePath
L0:
        ' If ErrMustStop returns True, Resume runs the failing statement again. Otherwise
        ' ErrorIn records the call and its arguments, and the function ends returning Nothing.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ArchiveQuoteToQQE(owner,quote,destFolder)", New Object() {owner, quote, destFolder}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' prompts the user for how the new discount should be applied to the line items
    ''' </summary>
    ''' <returns></returns>
    Public Function AskToUpdateAllDiscounts() As ELineItemDiscountChangeModes
        On Error GoTo L0

        Dim rsResult As ELineItemDiscountChangeModes = ELineItemDiscountChangeModes.None
        Dim aResult As Integer

        With New TaskDialog

            .WindowTitle = My.Application.Info.Title
            .MainInstruction = My.Resources.I18nGeneral.UpdateDiscountsHowShouldTheLineItemDiscountsBeApplied
            .UseCommandLinks = True

            ' With command links, the text after the line feed in each caption appears as the
            ' smaller note under the button title.
            .Buttons = New TaskDialogButton() _
                                  {New TaskDialogButton(TaskDialogResult.Yes, My.Resources.I18nGeneral.UpdateDiscountsAllLineItems & ControlChars.Lf & _
                                                                   My.Resources.I18nGeneral.UpdateDiscountsApplyTheHeaderLevelDiscountToEveryLineItem), _
                                   New TaskDialogButton(TaskDialogResult.No, My.Resources.I18nGeneral.UpdateDiscountsMatchingLineItems & ControlChars.Lf & _
                                                                   My.Resources.I18nGeneral.UpdateDiscountsApplyTheDiscountToAllLineItemsThatHaveTheSameDiscountsThatYouAreChangingFrom), _
                                   New TaskDialogButton(TaskDialogResult.Cancel, My.Resources.I18nGeneral.UpdateDiscountsCancelChanges & ControlChars.Lf & _
                                                                   My.Resources.I18nGeneral.UpdateDiscountsNoDiscountsWillBeChangedAtThisTime)}

            aResult = .Show()

        End With

        ' Yes maps to all line items and No to matching line items. Cancel, closing the
        ' dialog, or any other result leaves the discounts unchanged.
        Select Case aResult
            Case TaskDialogResult.Yes
                rsResult = ELineItemDiscountChangeModes.AllLineItems

            Case TaskDialogResult.No
                rsResult = ELineItemDiscountChangeModes.MatchingLineItems
            Case Else
                rsResult = ELineItemDiscountChangeModes.None
        End Select


        Return rsResult
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.AskToUpdateAllDiscounts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Sub BackupQuotesDB(ByVal owner As System.Windows.Forms.Form, ByVal ibSilent As Boolean)
        On Error GoTo L0

        Dim sQuotesDBPath As String = String.Empty
        Dim sNewDBPath As String = String.Empty
        Dim sFileExtension As String
        Dim sFilter As String
        Dim bSuccessfulBackup As Boolean
        Dim bZipBackup As Boolean

        Dim oOrderEngine As IOrderEngine = QQContainer.OrderEngine
        Dim oSettings As ISettings = QQContainer.Settings
        Dim oConfig As IConfiguration = QQContainer.Configuration

        Dim sMsg As String
        Dim bDisconnected As Boolean

        ' A database that cannot be backed up is left untouched, and its mode is never
        ' changed.
        If Not oOrderEngine.QuotesDbConnection.CanBackup Then
            sMsg = My.Resources.I18nGeneral.QuickQuoteCannotBackUpYourNetworkDatabasePleaseContactYourSystemAdministrator
            MsgBox(sMsg, MsgBoxStyle.Exclamation)
            Return
        End If

        ' Try setting the database to disconnect mode and checking the result
        bDisconnected = TrySetDatabaseMode(oOrderEngine.QuotesDbConnection, DatabaseModeTypes.ProhibitConnections, sQuotesDBPath)
        ' When this fails, sQuotesDBPath holds that exception message, not a path. The Left
        ' call keeps the message up to and including its first pair of line feeds. For "PC1" &
        ' Lf & Lf, InStr returns 4 and Left keeps 5 characters. The catch filter guarantees
        ' the pair exists, so InStr is never 0 here.
        If Not bDisconnected Then
            ' Set the database back to permit mode
            oOrderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.PermitConnections

            ' Tell the user we cannot back up the database right now.
            sMsg = My.Resources.I18nGeneral.TheQuoteDatabaseCannotBeBackedUpAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers & ControlChars.Lf & ControlChars.Lf & _
                   Left(sQuotesDBPath, InStr(1, sQuotesDBPath, ControlChars.Lf & ControlChars.Lf, CompareMethod.Binary) + 1) & _
                   My.Resources.I18nGeneral.PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase
            MsgBox(sMsg, MsgBoxStyle.Exclamation)
        Else
            Dim DB_BackupResult As DialogResult = DialogResult.Cancel

            bZipBackup = oSettings.ZipBackupDB

            ' Compacting runs while connections are still prohibited by the switch above.
            ' CompactQuotesDatabase never restores permit mode itself, so the reset below
            ' covers both the compact and the backup. Silent mode hides only the compact's
            ' result boxes, not its "cannot compact" warning.
            Call CompactQuotesDatabase(True)

            ' The stamp is month, day, four-digit year, then 24-hour time. It is appended to
            ' the database file name with no separator, for example Quotes + stamp + ".bak".
            Dim sDateString As String = Now.ToString("MMddyyyy_HH_mm_ss")

            'Ask the user if they want to use the default backup location or if they prefer to use a different location.
            Using sfdGetBackupLocation As New SaveFileDialog
                sfdGetBackupLocation.Title = My.Resources.I18nGeneral.BackupQuotesDatabase

                ' If the configured backup folder is missing, the dialog opens in the folder
                ' that holds the order engine database.
                If Directory.Exists(oSettings.QuoteDatabaseBackupFolder) Then
                    sNewDBPath = oSettings.QuoteDatabaseBackupFolder
                Else
                    sNewDBPath = Path.GetDirectoryName(oSettings.MIDEVIOOrderEngineMDB)
                End If

                If Not bZipBackup Then
                    sFileExtension = "bak"
                    sFilter = String.Format(My.Resources.I18nGeneral.BackupBakFilter, oConfig.ProductName)
                Else
                    sFileExtension = "zip"
                    sFilter = String.Format(My.Resources.I18nGeneral.BackupZipFilter, oConfig.ProductName)
                End If

                sfdGetBackupLocation.InitialDirectory = sNewDBPath

                sfdGetBackupLocation.FileName = String.Format("{0}{1}.{2}", Path.GetFileNameWithoutExtension(oSettings.MIDEVIOOrderEngineMDB), sDateString, sFileExtension)

                sfdGetBackupLocation.Filter = sFilter

                DB_BackupResult = sfdGetBackupLocation.ShowDialog(owner)

                If DB_BackupResult = DialogResult.OK AndAlso Not String.IsNullOrEmpty(sfdGetBackupLocation.FileName) Then
                    sNewDBPath = sfdGetBackupLocation.FileName
                    If Not sNewDBPath.EndsWith(sFileExtension, StringComparison.CurrentCultureIgnoreCase) Then
                        sfdGetBackupLocation.FileName = String.Format("{0}.{1}", sfdGetBackupLocation.FileName, sFileExtension)
                    End If

                    ' The backup runs only for an OK answer with a non-empty file name.
                    ' Otherwise bSuccessfulBackup stays False and, with no OK answer, nothing
                    ' is reported.
                    bSuccessfulBackup = oOrderEngine.QuotesDbConnection.Backup(sfdGetBackupLocation.FileName, bZipBackup)
                End If
            End Using

            ' Set the database back to permit mode
            oOrderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.PermitConnections

            If DB_BackupResult = DialogResult.OK Then
                If bSuccessfulBackup Then
                    ' ibSilent hides only the success message. Failures are always shown.
                    If Not ibSilent Then
                        MsgBox(My.Resources.I18nGeneral.YourDatabaseWasSuccessfullyBackedUp, MsgBoxStyle.Information, My.Resources.I18nGeneral.DatabaseBackedUpOK)
                    End If
                Else
                    If bZipBackup Then
                        MsgBox(My.Resources.I18nGeneral.ZipOfDatabaseFailed, MsgBoxStyle.Exclamation, My.Resources.I18nGeneral.ZipFailed)
                    Else
                        MsgBox(My.Resources.I18nGeneral.BackupOfDatabaseFailed, MsgBoxStyle.Exclamation, My.Resources.I18nGeneral.BackupFailed)
                    End If
                End If
            End If
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.BackupQuotesDB(owner,ibSilent)", New Object() {owner, ibSilent}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub CompactQuotesDatabase(ByVal ibSilent As Boolean)
        On Error GoTo L0
        Dim bSuccess As Boolean
        Dim sNewDBPath As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim oOrderEngine As IOrderEngine = QQContainer.OrderEngine
        Dim oQQDb As Interfaces.OrderEngine.IJwDbConnection

        ' Make sure the user has permission to repair and compact the database
        If Not oOrderEngine.QuotesDbConnection.CanCompact Then
            sMsg = My.Resources.I18nGeneral.TheQuotesDatabaseDoesNotSupportCompactRepairPleaseSeeYourSystemAdministrator
            MsgBox(sMsg, MsgBoxStyle.Exclamation)
        Else
            Dim bDisconnected As Boolean

            oQQDb = oOrderEngine.QuotesDbConnection
            bSuccess = False

            ' Try setting the database to disconnect mode and checking the result
            bDisconnected = TrySetDatabaseMode(oOrderEngine.QuotesDbConnection, DatabaseModeTypes.ProhibitConnections, sNewDBPath)
            If Not bDisconnected Then
                ' Tell the user we cannot compact the database at the moment.
                sMsg = My.Resources.I18nGeneral.TheQuoteDatabaseCannotBeRepairedAndCompactedAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers & ControlChars.Lf & ControlChars.Lf & _
                       Left(sNewDBPath, InStr(1, sNewDBPath, ControlChars.Lf & ControlChars.Lf, CompareMethod.Binary) + 1) & _
                       My.Resources.I18nGeneral.PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase
            Else
                ' Compact the database using Microsoft's JET engine
                bSuccess = oQQDb.Compact(False, 3)
            End If
            oQQDb = Nothing
            ' When ibSilent is True, every result is hidden, including the list of connected
            ' computers.
            If Not ibSilent Then
                ' Let the user know the result
                If Not bDisconnected Then
                    MsgBox(sMsg, MsgBoxStyle.Exclamation)
                ElseIf Not bSuccess Then
                    MsgBox(My.Resources.I18nGeneral.CompactAndRepairFailed, MsgBoxStyle.Exclamation, My.Resources.I18nGeneral.DatabaseCompactRepairFailed)
                Else
                    MsgBox(My.Resources.I18nGeneral.CompactAndRepairSuccessful, MsgBoxStyle.Information, My.Resources.I18nGeneral.DatabaseCompactedOK)
                End If
            End If
        End If

        ' Return the cusor to the defualt state
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
L0:
        ' Return the cursor to the default state
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Only this error number gets the corruption log entry and the critical message box.
        ' Every error, including this one, then goes on to the common handler below.
        Select Case Err.Number

            Case -2147219493
                mLogger.Error("Corrupted Quotes Database!  Abnormal Termination!")
                ' The message's {0} receives vbCr and its {1} receives the product name.
                sMsg = String.Format(My.Resources.I18nGeneral.YourQuotesDatabaseAppearsToBeSeriouslyCorrupted,
                                     vbCr,
                                     QQContainer.Configuration.ProductName)
                MsgBox(sMsg, MsgBoxStyle.Critical, My.Resources.I18nGeneral.QuotesDatabaseIsCorrupted)

        End Select

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.CompactQuotesDatabase(ibSilent)", ibSilent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Check for other connections to the Db and set the database mode to prohibt connections (exclusive mode)
    ''' </summary>
    ''' <returns>boolean indicating success and returns an error message if connections exist</returns>
    Public Function TrySetDatabaseMode(ByVal connection As Interfaces.OrderEngine.IJwDbConnection, ByVal mode As DatabaseModeTypes, Optional ByRef connectedUsers As String = Nothing) As Boolean
        Try
            connection.DatabaseMode = mode
            connectedUsers = Nothing
            Return True
        Catch ex As Exception When ex.Message.EndsWith(ControlChars.Lf & ControlChars.Lf)
            connectedUsers = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a DXF file from the binary stream held in the order engine quote detail and stores
    ''' it in the temp folder, returning the DXF file name as the function. Returns an empty string
    ''' if no picture DXF is available.
    ''' </summary>
    ''' <param name="irQuote">The quote</param>
    ''' <param name="irDetail">The detail</param>
    Public Function CreatePictureDXFFile(ByVal irQuote As IQuote, ByVal irDetail As IDetail) As String
        On Error GoTo L0

        Dim sDxfFileName As String
        Dim sDxfFilePath As String

        ' If the detail has DXF data, create the DXF file and return the full path name
        If Not irDetail.PictureDXF Is Nothing AndAlso Not IsDBNull(irDetail.PictureDXF) Then

            ' Create the file name and path name for a DXF file based on the quote and detail keys
            sDxfFileName = String.Format("{0}_{1}_{2}.dxf", irQuote.QuoteNumber, irDetail.LineNumber, irDetail.MullLineNumber)
            sDxfFilePath = Path.Combine(QQContainer.Configuration.ApplicationTempFolder, sDxfFileName)
            If File.Exists(sDxfFilePath) Then
                File.Delete(sDxfFilePath)
            End If

            ' Write the DXF contents to the DXF file
            My.Computer.FileSystem.WriteAllBytes(sDxfFilePath, irDetail.PictureDXF, False)

            ' return the path and file name to be passed into the reports manager 
            '
            ' Note: the code in Reports Manager will build the emf file from the DXF and
            '       then insert the emf file reference in the report or merge. In our case
            '       the DXF prints better.
            Return sDxfFilePath

        Else
            ' Return an empty string to indicate the detail did not have saved DXF data
            Return String.Empty

        End If
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.CreatePictureDXFFile(irQuote,irDetail)", New Object() {irQuote, irDetail}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns the file name if a READMEx.txt file or other readme file is found in the path. This
    ''' function is kept mainly for catalogs in the "now-obsolete" EPCamp 1.1 catalog model
    ''' </summary>
    ''' <param name="path">The path to search.</param>
    ''' <returns>The file name if a readme file is found in the path</returns>
    ''' <remarks>
    ''' Not really used anymore, was just a silly little file format thus the name EPAMP "Readme"
    ''' </remarks>
    Public Function GetReadmeFile(ByVal path As String) As String
        On Error GoTo L0

        ' An empty string is returned when the path is blank, does not exist, or holds no
        ' readme file.
        Dim sReadmeFile As String = String.Empty

        ' Ensure the path is not blank
        If Not String.IsNullOrEmpty(path) AndAlso Directory.Exists(path) Then
            ' Look for a readme text file
            Dim sFileName As String
            ' The extensions are tried in this order and the first file found wins, so
            ' readme.chm is preferred over readme.txt.
            Dim sFileExtensions() As String = {"chm", "pdf", "rtf", "wri", "txt"}
            Dim sReadme As String
            Dim sInnerFileExtension As String

            ' look for it in the catalog data\image folder
            sFileName = String.Empty
            For Each sInnerFileExtension In sFileExtensions
                sReadme = String.Format("{0}\readme.{1}", path, sInnerFileExtension)
                If File.Exists(sReadme) Then
                    sReadmeFile = sReadme
                    Exit For
                End If
            Next
        End If

        ' Return the name of the readme file (or help file)
        Return sReadmeFile
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.GetReadmeFile(path)", path, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function GetReadmeFile(ByVal catalog As ICatalog) As String
        On Error GoTo L0

        Dim sReadmeFile As String = String.Empty

        ' A missing or disabled catalog yields an empty string without looking at its folders.
        If Not catalog Is Nothing AndAlso catalog.Enabled Then
            sReadmeFile = GetReadmeFile(catalog.CatalogConfig.DataFolderName)
        End If

        ' Return the name of the readme file (or help file)
        Return sReadmeFile
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.GetReadmeFile(catalog)", catalog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Reads the network database connection properties from a base64 encoded property bag.
    ''' </summary>
    ''' <param name="propertyBagData">The base64 encoded property bag.</param>
    ''' <param name="serverName">The name of the database server.</param>
    ''' <param name="database">The name of the database on the server.</param>
    ''' <param name="useWindowsAuthentication">True to use NT authentication, false to use SQL security authentication</param>
    ''' <param name="userName">The user name to use for SQL security authentication.</param>
    ''' <param name="password">The password to use for SQL security authentication.</param>
    ''' <remarks>
    ''' <para>use -
    ''' ReadNetworkDbPropertiesFromPropertyBag(propertyBagData, _    
    '''   serverName, database, useWindowsAuthentication, _    
    '''   userName, password)</para>
    ''' </remarks>
    Public Sub ReadNetworkDbPropertiesFromPropertyBag(ByVal propertyBagData As String, ByRef serverName As String, ByRef database As String, ByRef useWindowsAuthentication As Boolean, ByRef userName As String, ByRef password As String)
        On Error GoTo L0

        Dim sInitialDirectory As String = String.Empty

        Using oPropertyBag As New PropertyBag
            ' The property names read here must match, exactly, the names written by
            ' WriteNetworkDbPropertiesToPropertyBag.
            oPropertyBag.Contents = Base64.FromBase64ToByteArray(propertyBagData)
            serverName = oPropertyBag.ReadProperty("Servername", String.Empty)
            database = oPropertyBag.ReadProperty("Database", String.Empty)
            ' The writer stores this value as CShort of a Boolean, so True is saved as -1 and
            ' False as 0. CBool turns any non-zero value back into True. When the property is
            ' missing, the default "0" gives False.
            useWindowsAuthentication = CBool(oPropertyBag.ReadProperty("UseWindowsAuth", "0"))
            userName = oPropertyBag.ReadProperty("UserID", String.Empty)
            password = oPropertyBag.ReadProperty("Password", String.Empty)
        End Using

        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' A non-empty password is replaced by "********" before it is passed to the error log.
        ' An empty or Nothing password is passed unchanged.
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ReadNetworkDbPropertiesFromPropertyBag(serverName,database,useWindowsAuthentication,userName,password)", _
                                    New Object() {serverName, database, useWindowsAuthentication, userName, If(String.IsNullOrEmpty(password), password, "********")}, _
                                    EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Public Sub ShowOrderStatus(ByVal owner As System.Windows.Forms.Form)
        On Error GoTo L0
        ' An empty order number and Guid.Empty catalog id are passed on to the full overload.
        ShowOrderStatus(owner, String.Empty, Guid.Empty)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ShowOrderStatus(owner)", owner, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub ShowOrderStatus(ByVal owner As System.Windows.Forms.Form, ByVal isOrderNumber As String)
        On Error GoTo L0
        ShowOrderStatus(owner, isOrderNumber, Guid.Empty)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ShowOrderStatus(owner,isOrderNumber)", New Object() {owner, isOrderNumber}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub ShowOrderStatus(ByVal owner As System.Windows.Forms.Form, ByVal isOrderNumber As String, ByVal igCatalogID As Guid)
        On Error GoTo L0

        Using ofrmStatus As New FViewOrderStatus
            ofrmStatus.InitializeObject(String.Empty, isOrderNumber, 0, igCatalogID)
            ofrmStatus.ShowDialog(owner)
        End Using
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ShowOrderStatus(owner,isOrderNumber,igCatalogID)", New Object() {owner, isOrderNumber, igCatalogID}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' If a quote is set to "NextDay" for its shipping, then give the user a warning if
    ''' the items on the quote cannot be shipped with next day service.
    ''' </summary>
    ''' <param name="irQuote">The quote.</param>
    ''' <returns></returns>
    Public Function ShowShippingMethodWarning(ByVal irQuote As IQuote, ByVal ieShippingMethod As EServiceOrderShippingMethod) As MsgBoxResult
        On Error GoTo L0

        Dim oResult As MsgBoxResult = MsgBoxResult.Ok

        Dim oDetail As IDetail
        Dim sWarning As String = String.Empty
        Dim oColLineNums As StringCollection
        Dim iLoop As Integer

        ' If the shipping method is next day
        If ieShippingMethod = EServiceOrderShippingMethod.NextDay AndAlso _
           irQuote.Details.Count > 0 Then

            ' Make a list of the line numbers that have restricted items
            oColLineNums = New StringCollection()
            For Each oDetail In irQuote.Details
                ' Any non-empty StatusCode counts as a shipping restriction, whatever its
                ' value.
                If Not String.IsNullOrEmpty(oDetail.StatusCode) Then
                    oColLineNums.Add(oDetail.LineNumber)
                End If
            Next

            With New System.Text.StringBuilder()
                ' Compose the message based on the number of line items that have restrictions
                If oColLineNums.Count > 1 Then

                    ' More than one line
                    .AppendFormat(My.Resources.I18nGeneral.YouHaveSelectedNextDayShippingButLines_0_, _
                                  oColLineNums.Item(0))
                    For iLoop = 1 To oColLineNums.Count - 2
                        .AppendFormat(", {0}", oColLineNums.Item(iLoop))
                    Next
                    .AppendFormat(My.Resources.I18nGeneral.And_0_HaveARestrictedShippingStatusAndCannotBeShippedNextDay, _
                                  oColLineNums.Item(oColLineNums.Count - 1))

                ElseIf oColLineNums.Count = 1 Then

                    ' Only one line
                    .AppendFormat(My.Resources.I18nGeneral.YouHaveSelectedNextDayShippingButLine_0_HasARestrictedShippingStatusAndCannotBeShippedNextDay, _
                                  oColLineNums.Item(0))

                End If
                ' The closing question is added only when there is a warning, and it receives
                ' vbNewLine as its {0} argument.
                If .Length > 0 Then
                    .AppendFormat(My.Resources.I18nGeneral.DoYouWantToContinueClickYesToContinueOrNoToMakeChangesToThisScreen, vbNewLine)
                End If
                sWarning = .ToString
            End With

            ' Display the message box if any lines have restricted status and get the response from the user
            If Not String.IsNullOrEmpty(sWarning) Then
                ' Only a No answer turns the result into Cancel. Ok is returned when the
                ' method is not NextDay, the quote has no details, or no line is restricted.
                If MsgBoxResult.No = MsgBox(sWarning, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) Then
                    oResult = MsgBoxResult.Cancel
                End If
            End If
        End If

        ' Return whether the user wants to ship next day
        Return oResult
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ShowShippingMethodWarning(irQuote,ieShippingMethod)", New Object() {irQuote, ieShippingMethod}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Routine to display a help file define in the catalog, this involves getting the document,
    ''' the readme or the ??? 
    ''' </summary>
    ''' <param name="attribute">The attribute</param>
    Public Sub ShowHelpRequest(ByVal owner As System.Windows.Forms.Form, ByVal attribute As IAttribute)
        On Error GoTo L3

        Dim sHelpFile As String = Nothing
        Dim sFileExtension As String = Nothing
        Dim sHelpImage As String = Nothing

        ' Help buttons will display either (0) readme, or (1) html help
        ' If a complete file is specified then extract the extension
        ' Check to make sure there are no invalid characters.

        sHelpFile = attribute.HelpFile
        If Not String.IsNullOrEmpty(sHelpFile) Then

            ' A help file name with invalid path characters leaves sFileExtension as Nothing,
            ' so it is shown in the help viewer rather than opened as a file.
            If sHelpFile.IndexOfAny(System.IO.Path.GetInvalidPathChars()) = -1 Then
                sFileExtension = System.IO.Path.GetExtension(sHelpFile)

                ' See if this is a help graphic file
                If Not String.IsNullOrEmpty(sFileExtension) Then
                    ' Image and HTML help files are looked up relative to the catalog's
                    ' drawings folder, and the combined path is lowercased.
                    sHelpImage = LCase(Path.Combine(attribute.ProductCatalog.CatalogConfig.DrawingsFolderName, sHelpFile))
                End If
            End If

            ' Handle the various file formats
            Select Case sFileExtension
                ' Option Compare Text makes these string cases case-insensitive, so ".GIF"
                ' also matches. A Nothing or empty extension matches none of them and falls to
                ' the attribute help viewer.
                Case ".gif", ".jpg", ".bmp"

                    ' If there is a help image
                    If File.Exists(sHelpImage) Then
                        ' Display the image in the Image Zoom form
                        Using ofrmZoom As New FZoom(sHelpImage)
                            ofrmZoom.ShowDialog(owner)
                        End Using
                    Else
                        CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nGeneral.TheFile_0_CouldNotBeFound, sHelpImage), MsgBoxStyle.Exclamation)
                    End If

                Case ".html", ".htm"

                    ' Start the web browswer or some other app depending on the settings in IE 
                    Process.Start(sHelpImage)
                Case Else
                    ' Display the help info window
                    Using oFrmHelpViewer As New FAttributeHelpViewer
                        oFrmHelpViewer.InitializeObject(attribute)
                        oFrmHelpViewer.ShowDialog(owner)
                    End Using
            End Select
        End If
        Exit Sub
L3:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.ShowHelpRequest(owner,attribute)", New Object() {owner, attribute}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the network database connection properties to a base64 encoded property bag.
    ''' </summary>
    ''' <param name="serverName">The name of the database server.</param>
    ''' <param name="database">The name of the database on the server.</param>
    ''' <param name="useWindowsAuthentication">True to use NT authentication, false to use SQL security authentication</param>
    ''' <param name="userName">The user name to use for SQL security authentication.</param>
    ''' <param name="password">The password to use for SQL security authentication.</param>
    ''' <remarks>Note: Eventually we will want to encrypt the password, but this 
    ''' is not implemented yet.</remarks>
    Public Function WriteNetworkDbPropertiesToPropertyBag(ByVal serverName As String, _
                                                          ByVal database As String, _
                                                          ByVal useWindowsAuthentication As Boolean, _
                                                          ByVal userName As String, _
                                                          ByVal password As String) As String
        On Error GoTo L0

        Dim sPropertyBagData As String = String.Empty

        Using oPropertyBag As New PropertyBag
            ' The property names and the -1/0 form of UseWindowsAuth must stay in step with
            ' ReadNetworkDbPropertiesFromPropertyBag.
            oPropertyBag.WriteProperty(("Servername"), serverName, String.Empty)
            oPropertyBag.WriteProperty(("Database"), database, String.Empty)
            oPropertyBag.WriteProperty(("UseWindowsAuth"), CShort(useWindowsAuthentication), "0")
            oPropertyBag.WriteProperty(("UserID"), userName, String.Empty)
            oPropertyBag.WriteProperty(("Password"), password, String.Empty)

            ' The result is a single Base64 string holding every property, including the
            ' password as given.
            sPropertyBagData = Base64.ToBase64(CType(oPropertyBag.Contents, Byte()))
        End Using
        Return sPropertyBagData
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' As in the reader, a non-empty password reaches the error log only as "********".
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.WriteNetworkDbPropertiesToPropertyBag(serverName,database,useWindowsAuthentication,userName,password)", _
                                    New Object() {serverName, database, useWindowsAuthentication, userName, If(String.IsNullOrEmpty(password), password, "********")}, _
                                    EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Displays the "Don't show me this message again" check box message box.
    ''' </summary>
    ''' <param name="dialogName">Name of the dialog.</param>
    ''' <param name="message">The message.</param>
    ''' <param name="okOnly">if set to <c>true</c> [ok only].</param>
    ''' <returns></returns>
    Public Function DontShowThisMessageTaskDialog(dialogName As String, message As String, Optional okOnly As Boolean = False, Optional yesButtonText As String = "") As MsgBoxResult

        Try
            Dim dontAskAgain As Boolean = QQContainer.Settings.DontShowThisMessageAgain(dialogName)
            Dim dontAskCheckResult As Boolean
            Dim result As MsgBoxResult
            ' Once the setting is stored for this dialogName, no dialog is shown. The caller
            ' gets Ok or Yes, exactly as if the user had accepted.
            If Not dontAskAgain Then
                If okOnly Then
                    result = CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.OkOnly, My.Application.Info.Title, My.Resources.I18nFOpenQuotes.DontShowThisMessageAgain, dontAskCheckResult)
                Else
                    If Not String.IsNullOrEmpty(yesButtonText) Then

                        ' The Retry button is borrowed to mean "yes, and don't ask again".
                        ' Below, it is mapped back to Yes and the setting is stored.
                        Dim tdButtons As TaskDialogButton() = New TaskDialogButton() _
                                                {New TaskDialogButton(TaskDialogResult.Yes, yesButtonText), _
                                                New TaskDialogButton(TaskDialogResult.Retry, yesButtonText + My.Resources.I18nGeneral._And_ + My.Resources.I18nGeneral.DontAskMeAgain), _
                                                New TaskDialogButton(TaskDialogResult.No, My.Resources.I18nGeneral.Dont + " " + yesButtonText)}
                        result = CustomTaskDialog(message, String.Empty, tdButtons, useLinks:=True).Show
                        If result = MsgBoxResult.Retry Then
                            result = MsgBoxResult.Yes
                            dontAskCheckResult = True
                        End If
                    Else
                        ' This plain Yes/No form has no check box, and No is the default
                        ' button. It never sets dontAskCheckResult, so this path never stores
                        ' the setting.
                        result = CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title)
                    End If
                End If
            Else
                If okOnly Then
                    result = MsgBoxResult.Ok
                Else
                    result = MsgBoxResult.Yes
                End If

            End If
            ' The setting is stored only after a ticked check box or the Retry button.
            ' Answering No leaves it unset, so the dialog appears again next time.
            If dontAskCheckResult Then
                QQContainer.Settings.DontShowThisMessageAgain(dialogName) = True
            End If
            Return result
        Catch ex As Exception
            HuntERR31.HuntERR31.ErrMustStop()
            HuntERR31.HuntERR31.ErrorIn("MiscFunctions.DontShowThisMessageTaskDialog(dialogName,message,okonly,yesButtonText)", New Object() {dialogName, message, okOnly, yesButtonText}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
            ' Abort is returned only on an error, which lets callers tell a failure apart from
            ' a user's answer. An error inside CustomTaskDialog returns Nothing there, and the
            ' .Show call then throws into this handler.
            Return MsgBoxResult.Abort
        End Try
    End Function

    ''' <summary>
    ''' Customtaskdialog that takes 9 parameters
    ''' </summary>
    ''' <param name="mainMsg">the message that shows as Main Text</param>
    ''' <param name="dialogContent">Text that shows in Content</param>
    ''' <param name="tdButtons"></param>
    ''' <param name="icon"></param>
    ''' <param name="useLinks"></param>
    ''' <param name="dialogWidth"></param>
    ''' <param name="expandedInfo"></param>
    ''' <param name="expandFooter"></param>
    ''' <param name="footerInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CustomTaskDialog(mainMsg As String,
                                      dialogContent As String,
                                      tdButtons As TaskDialogButton(),
                                      Optional icon As TaskDialogIcon = 0,
                                      Optional useLinks As Boolean = False,
                                      Optional dialogWidth As Integer = 250,
                                      Optional expandedInfo As String = Nothing,
                                      Optional expandFooter As Boolean = False,
                                      Optional footerInfo As String = Nothing) As TaskDialog

        ' Returns a configured but not yet shown TaskDialog, or Nothing if setting it up
        ' failed.
        Dim msgOpts As New TaskDialog

        Try
            With msgOpts
                .AllowDialogCancellation = True
                .WindowTitle = My.Application.Info.Title
                .MainInstruction = mainMsg
                .MainIcon = icon
                .Content = dialogContent
                .UseCommandLinks = useLinks
                .DefaultButton = 1
                .Width = dialogWidth
            End With

            ' With Nothing for tdButtons, the dialog keeps the TaskDialog's own default
            ' buttons.
            If tdButtons IsNot Nothing Then
                msgOpts.Buttons = tdButtons
            End If


            ' ExpandFooterArea is applied only when there is expanded text to show.
            If Not String.IsNullOrEmpty(expandedInfo) Then
                msgOpts.ExpandedInformation = expandedInfo

                ' this forces the extended info to display on opening the dialog
                msgOpts.ExpandFooterArea = expandFooter
            End If

            If Not String.IsNullOrEmpty(footerInfo) Then
                msgOpts.Footer = footerInfo

            End If
        Catch ex As Exception
            HuntERR31.HuntERR31.ErrMustStop()
            HuntERR31.HuntERR31.ErrorIn("MiscFunctions.CustomTaskDialog(mainMsg,dialogContent,tdButtons,icon,useLinks,dialogWidth,expandedInfo,expandFooter,footerInfo)", _
                                        New Object() {mainMsg, dialogContent, tdButtons, icon, useLinks, dialogWidth, expandedInfo, expandFooter, footerInfo}, _
                                        EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
            Return Nothing
        End Try
        Return msgOpts

    End Function

    Public Sub SendTechSupportEMail(Optional qqeList As List(Of String) = Nothing)
        On Error GoTo L0

        Dim configuration As IConfiguration = QQContainer.Configuration
        Dim options As ISettings = QQContainer.Settings
        Dim logFiles As List(Of String)

        ' The attachments are the log files, MIDEVIO.INI from the application data folder, the
        ' license file, then any .qqe files given by the caller.
        logFiles = QuickQuoteLogFunctions.FindLogFiles()
        logFiles.Add(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"))
        logFiles.Add(options.LicenseFilePath)

        If qqeList IsNot Nothing Then logFiles.AddRange(qqeList)

        ' The subject reads "Log File for" followed by the company short name, the product
        ' name and the customer number.
        Call EmailFunctions.SendEmail(configuration.ProductTechnicalSupportEmail,
                                      String.Format("Log File for {0} {1} - Customer {2}",
                                                    configuration.CompanyShortName,
                                                    configuration.ProductName,
                                                    options.CustNum),
                                      logFiles.ToArray)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MiscFunctions.SendTechSupportEMail(qqeList)", qqeList, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub StartAutoUpdate(showStatusForm As Boolean)

        'make sure that the autoUpdate is not already running
        If Process.GetProcessesByName("QQAutoUpdate").Where(Function(p) p.ProcessName.StartsWith("QQAutoUpdate", StringComparison.OrdinalIgnoreCase)).Count > 0 Then Return

        Dim autoUpdateFolderPath As String
        Dim autoUpdateAppPath As String
        Dim autoUpdateExe As String = "QQAutoUpdate"

        ' The updater runs from a copy in the temp folder, not from the program's own folder.
        autoUpdateFolderPath = IO.Path.Combine(IO.Path.GetTempPath(), autoUpdateExe)

        If Not IO.Directory.Exists(autoUpdateFolderPath) Then
            IO.Directory.CreateDirectory(autoUpdateFolderPath)
        End If

        Dim sourceFolder As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        ' Every file in this list must exist beside the running assembly. This routine has no
        ' error handler, so a missing file throws to the caller.
        For Each sourceFile As String In New String() {"QQAutoUpdate.exe", "QQAutoUpdate.exe.config",
                                                 "Infralution.Localization.dll", "NLog.config", "NLog.dll",
                                                 "System.Net.BITS.dll", "System.Resources.Extensions.dll", "System.Memory.dll",
                                                 "System.Buffers.dll", "System.Numerics.Vectors.dll",
                                                 "System.Runtime.CompilerServices.Unsafe.dll", "libkernel32.so"}
            System.IO.File.Copy(System.IO.Path.Combine(sourceFolder, sourceFile),
                                System.IO.Path.Combine(autoUpdateFolderPath, sourceFile), True)
        Next

        autoUpdateAppPath = IO.Path.Combine(autoUpdateFolderPath, "QQAutoUpdate.exe")

        'copy resource file (translatable language message file) only for the current Culture
        Dim currentCulture As String = CultureInfo.CurrentCulture.Name
        Dim resourcePath As String = IO.Path.Combine(sourceFolder, currentCulture)
        If (IO.Directory.Exists(resourcePath)) Then

            Dim resourceDestinationPath As String = IO.Path.Combine(autoUpdateFolderPath, currentCulture)
            If Not System.IO.Directory.Exists(resourceDestinationPath) Then
                System.IO.Directory.CreateDirectory(resourceDestinationPath)
            End If

            Dim psFullPath As String
            Dim psThisPass() As String
            Dim iUpper As Integer

            For Each psFullPath In System.IO.Directory.GetFiles(System.IO.Path.Combine(sourceFolder, currentCulture))
                ' String.Contains is ordinal and case-sensitive, so only satellite files whose
                ' full path contains "QQAutoUpdate" in this exact case are copied.
                If psFullPath.Contains(autoUpdateExe) Then
                    ' The last segment after splitting on backslashes or slashes is the bare
                    ' file name, which is copied into the matching culture folder.
                    psThisPass = psFullPath.Split("\"c, "/"c)
                    iUpper = psThisPass.GetUpperBound(0)
                    System.IO.File.Copy(psFullPath, System.IO.Path.Combine(resourceDestinationPath, psThisPass(iUpper)), True)
                End If
            Next
        End If

        If IO.File.Exists(autoUpdateAppPath) Then
            If showStatusForm Then
                Process.Start(autoUpdateAppPath)
            Else
                ' Without the status form, the updater is started with "/check".
                Process.Start(autoUpdateAppPath, "/check")
            End If
        End If

    End Sub

    Private Structure TDllVersionInfo
        Public cbSize As Integer
        Public dwMajorVersion As Integer
        Public dwMinorVersion As Integer
        Public dwBuildNumber As Integer
        Public dwPlatformId As Integer
    End Structure

End Module
