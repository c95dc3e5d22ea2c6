Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nFOpenQuotes

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFOpenQuotes", GetType(I18nFOpenQuotes).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to About {0}.{1}.
        '''</summary>
        Friend Shared ReadOnly Property About_0_1_() As String
            Get
                Return ResourceManager.GetString("About_0_1_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An archived quote.
        '''</summary>
        Friend Shared ReadOnly Property Archive() As String
            Get
                Return ResourceManager.GetString("Archive", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Selected File(s) were copied into your Archive Folder.
        '''</summary>
        Friend Shared ReadOnly Property ArchivedToFile() As String
            Get
                Return ResourceManager.GetString("ArchivedToFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Name to be Archived As:.
        '''</summary>
        Friend Shared ReadOnly Property ArchiveFileName() As String
            Get
                Return ResourceManager.GetString("ArchiveFileName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Archive Selected File.
        '''</summary>
        Friend Shared ReadOnly Property ArchiveSelectedFile() As String
            Get
                Return ResourceManager.GetString("ArchiveSelectedFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Archive Selected File(s).
        '''</summary>
        Friend Shared ReadOnly Property ArchiveSelectedFiles() As String
            Get
                Return ResourceManager.GetString("ArchiveSelectedFiles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Microsoft Access Backup Files (*.bak)|*.bak.
        '''</summary>
        Friend Shared ReadOnly Property BackupBakFilter() As String
            Get
                Return ResourceManager.GetString("BackupBakFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Backup Current Database Before Restore.
        '''</summary>
        Friend Shared ReadOnly Property BackupCurrentDBBeforeRestore() As String
            Get
                Return ResourceManager.GetString("BackupCurrentDBBeforeRestore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Backup Customer Database.
        '''</summary>
        Friend Shared ReadOnly Property BackupCustomerDatabase() As String
            Get
                Return ResourceManager.GetString("BackupCustomerDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Microsoft Access Backup Files (*.bak)|*.bak|Zipped Database Backups (*.zip)|*.zip.
        '''</summary>
        Friend Shared ReadOnly Property BackupDatabaseFilter() As String
            Get
                Return ResourceManager.GetString("BackupDatabaseFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Backup Failed.
        '''</summary>
        Friend Shared ReadOnly Property BackupFailed() As String
            Get
                Return ResourceManager.GetString("BackupFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Backup of Database Failed:.
        '''</summary>
        Friend Shared ReadOnly Property BackupOfDatabaseFailed() As String
            Get
                Return ResourceManager.GetString("BackupOfDatabaseFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Zipped QuickQuote Database Backups Files (*.zip)|*.zip|Microsoft Access Backup Files (*.bak)|*.bak.
        '''</summary>
        Friend Shared ReadOnly Property BackupZipFilter() As String
            Get
                Return ResourceManager.GetString("BackupZipFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cancel.
        '''</summary>
        Friend Shared ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to You cannot restore the customer database located in the same folder as QuickQuote. Please choose a database in a different location..
        '''</summary>
        Friend Shared ReadOnly Property CannotRestoreWithCurrentDatabase() As String
            Get
                Return ResourceManager.GetString("CannotRestoreWithCurrentDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change File Name.
        '''</summary>
        Friend Shared ReadOnly Property ChangeFileName() As String
            Get
                Return ResourceManager.GetString("ChangeFileName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change Folder.
        '''</summary>
        Friend Shared ReadOnly Property ChangeFolder() As String
            Get
                Return ResourceManager.GetString("ChangeFolder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Choose a different folder to archive the selected file(s) in and click Continue to Proceed.
        '''</summary>
        Friend Shared ReadOnly Property ChooseADifferentFolderToArchiveTheSelectedFilesIn() As String
            Get
                Return ResourceManager.GetString("ChooseADifferentFolderToArchiveTheSelectedFilesIn", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Click Continue to proceed....
        '''</summary>
        Friend Shared ReadOnly Property ClickContinueToProceed() As String
            Get
                Return ResourceManager.GetString("ClickContinueToProceed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clone {0}.
        '''</summary>
        Friend Shared ReadOnly Property Clone_0_() As String
            Get
                Return ResourceManager.GetString("Clone_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Continue.
        '''</summary>
        Friend Shared ReadOnly Property Continue_() As String
            Get
                Return ResourceManager.GetString("Continue_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Create a new quote. Click this new Quote button from any screen..
        '''</summary>
        Friend Shared ReadOnly Property CreateANewQuote() As String
            Get
                Return ResourceManager.GetString("CreateANewQuote", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Create your own file name or create a group name and you&apos;ll be given a choice of multiple backup files..
        '''</summary>
        Friend Shared ReadOnly Property CreateYourOwnFileNameOrCreateAGroupName() As String
            Get
                Return ResourceManager.GetString("CreateYourOwnFileNameOrCreateAGroupName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Customer number....
        '''</summary>
        Friend Shared ReadOnly Property CustomerNumberDescription() As String
            Get
                Return ResourceManager.GetString("CustomerNumberDescription", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Database Was Backed Up Successfully.
        '''</summary>
        Friend Shared ReadOnly Property DatabaseBackedUpOK() As String
            Get
                Return ResourceManager.GetString("DatabaseBackedUpOK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Database Backup Error.
        '''</summary>
        Friend Shared ReadOnly Property DatabaseBackupError() As String
            Get
                Return ResourceManager.GetString("DatabaseBackupError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DatabaseRestoredOK() As String
            Get
                Return ResourceManager.GetString("DatabaseRestoredOK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Database Was Restored Successfully.
        '''</summary>
        Friend Shared ReadOnly Property DatabaseRestoreOK() As String
            Get
                Return ResourceManager.GetString("DatabaseRestoreOK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Date Created: {0}.
        '''</summary>
        Friend Shared ReadOnly Property DateCreated_0_() As String
            Get
                Return ResourceManager.GetString("DateCreated_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete.
        '''</summary>
        Friend Shared ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Don&apos;t display this message anymore.
        '''</summary>
        Friend Shared ReadOnly Property DontShowThisMessageAgain() As String
            Get
                Return ResourceManager.GetString("DontShowThisMessageAgain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Do you want to download a newer version of Microsoft Internet Explorer?.
        '''</summary>
        Friend Shared ReadOnly Property DoYouWantToDownloadANewerVersionOfMicrosoftInternetExplorer() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDownloadANewerVersionOfMicrosoftInternetExplorer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Each file will be saved in your Archive Folder with its Quote Number as the File Name..
        '''</summary>
        Friend Shared ReadOnly Property EachFileWillBeSavedInYourArchiveFolderWithItsQuoteNumberAsTheFileName() As String
            Get
                Return ResourceManager.GetString("EachFileWillBeSavedInYourArchiveFolderWithItsQuoteNumberAsTheFileName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Exported Quotes/Orders (*.txt)|*.txt.
        '''</summary>
        Friend Shared ReadOnly Property ExportedQuotesOrdersFilter() As String
            Get
                Return ResourceManager.GetString("ExportedQuotesOrdersFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to For error information, go to the tools menu and select Check Quotes for Errors. 
        '''  
        '''. .
        '''</summary>
        Friend Shared ReadOnly Property ForErrorInformationGoToTheToolsMenuAndSelectCheckQuotesForErrors() As String
            Get
                Return ResourceManager.GetString("ForErrorInformationGoToTheToolsMenuAndSelectCheckQuotesForErrors", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Home.
        '''</summary>
        Friend Shared ReadOnly Property Home() As String
            Get
                Return ResourceManager.GetString("Home", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Home {0}.
        '''</summary>
        Friend Shared ReadOnly Property Home_0_() As String
            Get
                Return ResourceManager.GetString("Home_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to If the file name you select exists in your Archive Folder, the name will be appended with .n if it ends in .pdf and _n if it does not..
        '''</summary>
        Friend Shared ReadOnly Property IfTheFileNameYouSelectExistsInYourArchiveFolderTheNameWillBeAppended() As String
            Get
                Return ResourceManager.GetString("IfTheFileNameYouSelectExistsInYourArchiveFolderTheNameWillBeAppended", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Import ETX File.
        '''</summary>
        Friend Shared ReadOnly Property ImportETXFile() As String
            Get
                Return ResourceManager.GetString("ImportETXFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Import Quotes &amp; Orders.
        '''</summary>
        Friend Shared ReadOnly Property ImportQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("ImportQuotesAndOrders", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The database selected is not a valid customer database..
        '''</summary>
        Friend Shared ReadOnly Property InvalidCustomerDatabase() As String
            Get
                Return ResourceManager.GetString("InvalidCustomerDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The database selected is not a valid database..
        '''</summary>
        Friend Shared ReadOnly Property InvalidDatabase() As String
            Get
                Return ResourceManager.GetString("InvalidDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The database selected is not a valid quotes database..
        '''</summary>
        Friend Shared ReadOnly Property InvalidQuotesDatabase() As String
            Get
                Return ResourceManager.GetString("InvalidQuotesDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The selected file does not contain a valid QuickQuote database as expected. Proceeding to restore the database might cause QuickQuote to reset and lose settings. To avoid resetting of user settings resulting from using an older database, unzip the backup file and restore the Quotes_BU.mdb file located inside the zip file..
        '''</summary>
        Friend Shared ReadOnly Property InvalidZipFile() As String
            Get
                Return ResourceManager.GetString("InvalidZipFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Item(s) selected.
        '''</summary>
        Friend Shared ReadOnly Property ItemsSelected() As String
            Get
                Return ResourceManager.GetString("ItemsSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Selected Items Were Successfully Archived.
        '''</summary>
        Friend Shared ReadOnly Property ItemsWereSuccessfullyArchived() As String
            Get
                Return ResourceManager.GetString("ItemsWereSuccessfullyArchived", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Last Modified: {0}.
        '''</summary>
        Friend Shared ReadOnly Property LastModified_0_() As String
            Get
                Return ResourceManager.GetString("LastModified_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Locked By: {0}.
        '''</summary>
        Friend Shared ReadOnly Property LockedBy_0_() As String
            Get
                Return ResourceManager.GetString("LockedBy_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Locked Exported Quote.
        '''</summary>
        Friend Shared ReadOnly Property LockedExportedQuote() As String
            Get
                Return ResourceManager.GetString("LockedExportedQuote", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Details --&gt; Will show you the information for the currently selected quote.
        '''</summary>
        Friend Shared ReadOnly Property mc_EXBPDETAILS() As String
            Get
                Return ResourceManager.GetString("mc_EXBPDETAILS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Other Tasks --&gt; Shows you other tasks that you can do that are not directly related to quote status.
        '''</summary>
        Friend Shared ReadOnly Property mc_EXBPOTHERTASKS() As String
            Get
                Return ResourceManager.GetString("mc_EXBPOTHERTASKS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quote Tasks --&gt; Will show you things you can do to the quote specifically.
        '''</summary>
        Friend Shared ReadOnly Property mc_EXBPQUOTETASKS() As String
            Get
                Return ResourceManager.GetString("mc_EXBPQUOTETASKS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Status --&gt; Will show you what is happening with the currently selected quote.
        '''</summary>
        Friend Shared ReadOnly Property mc_EXBPSTATUS() As String
            Get
                Return ResourceManager.GetString("mc_EXBPSTATUS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Items Were Archived.
        '''</summary>
        Friend Shared ReadOnly Property NoItemsWereSuccessfullyArchived() As String
            Get
                Return ResourceManager.GetString("NoItemsWereSuccessfullyArchived", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The selected quotes cannot be exported..
        '''</summary>
        Friend Shared ReadOnly Property NoQuotesCouldBeExported() As String
            Get
                Return ResourceManager.GetString("NoQuotesCouldBeExported", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to There are no quotes selected for printing.
        '''</summary>
        Friend Shared ReadOnly Property NoQuotesWereSelectedForPrinting() As String
            Get
                Return ResourceManager.GetString("NoQuotesWereSelectedForPrinting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to After being copied to your archive folder, file(s) will be deleted from your {0} database..
        '''</summary>
        Friend Shared ReadOnly Property NoteAfterBeingCopiedToYourArchiveFolderFilesWillBeDeletedFromYour_0_Database() As String
            Get
                Return ResourceManager.GetString("NoteAfterBeingCopiedToYourArchiveFolderFilesWillBeDeletedFromYour_0_Database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Selected Item Was Successfully Archived.
        '''</summary>
        Friend Shared ReadOnly Property OneItemWasSuccessfullyArchived() As String
            Get
                Return ResourceManager.GetString("OneItemWasSuccessfullyArchived", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open {0}.
        '''</summary>
        Friend Shared ReadOnly Property Open_0_() As String
            Get
                Return ResourceManager.GetString("Open_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to order.
        '''</summary>
        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Orders.
        '''</summary>
        Friend Shared ReadOnly Property Orders() As String
            Get
                Return ResourceManager.GetString("Orders", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Order(s) Selected.
        '''</summary>
        Friend Shared ReadOnly Property OrdersSelected() As String
            Get
                Return ResourceManager.GetString("OrdersSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please Enter File Name: {0} -or- Leave Blank to Use Quote Number as File Name.
        '''</summary>
        Friend Shared ReadOnly Property PleaseEnterFileName_0_LeaveBlankToUseQuoteNumberAsFileName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterFileName_0_LeaveBlankToUseQuoteNumberAsFileName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please try again later when you&apos;re the only one using the database..
        '''</summary>
        Friend Shared ReadOnly Property PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase() As String
            Get
                Return ResourceManager.GetString("PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Product specifications....
        '''</summary>
        Friend Shared ReadOnly Property ProductSpecifications() As String
            Get
                Return ResourceManager.GetString("ProductSpecifications", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to quote.
        '''</summary>
        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quote:  {0} cannot be opened. - It may be hidden by your current filter settings and will not show in the quote list until those filters are removed..
        '''</summary>
        Friend Shared ReadOnly Property Quote0CannotBeOpenedItMayBeHiddenByYourCurrentFilterSettings() As String
            Get
                Return ResourceManager.GetString("Quote0CannotBeOpenedItMayBeHiddenByYourCurrentFilterSettings", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quote: {0} Cannot Be Opened. -It may have been deleted by another user on your system..
        '''</summary>
        Friend Shared ReadOnly Property Quote0CannotBeOpenedItMayHaveBeenDeleted() As String
            Get
                Return ResourceManager.GetString("Quote0CannotBeOpenedItMayHaveBeenDeleted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quotes.
        '''</summary>
        Friend Shared ReadOnly Property Quotes() As String
            Get
                Return ResourceManager.GetString("Quotes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quote(s) Selected.
        '''</summary>
        Friend Shared ReadOnly Property QuotesSelected() As String
            Get
                Return ResourceManager.GetString("QuotesSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quote(s) was locked by another user while attempting to reopen them with the new lead size..
        '''</summary>
        Friend Shared ReadOnly Property QuoteWasLockedByAnotherUser() As String
            Get
                Return ResourceManager.GetString("QuoteWasLockedByAnotherUser", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Replacement Order.
        '''</summary>
        Friend Shared ReadOnly Property ReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ReplacementOrder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Replacement Order: {0} Cannot Be Opened. -It may have been deleted by another user on your system..
        '''</summary>
        Friend Shared ReadOnly Property ReplacementOrderCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("ReplacementOrderCannotBeOpened", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Replacement Order(s) Selected.
        '''</summary>
        Friend Shared ReadOnly Property ReplacementOrdersSelected() As String
            Get
                Return ResourceManager.GetString("ReplacementOrdersSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore {0} Customer Database.
        '''</summary>
        Friend Shared ReadOnly Property Restore_0_CustomerDatabase() As String
            Get
                Return ResourceManager.GetString("Restore_0_CustomerDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore {0} Database.
        '''</summary>
        Friend Shared ReadOnly Property Restore_0_Database() As String
            Get
                Return ResourceManager.GetString("Restore_0_Database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore Error.
        '''</summary>
        Friend Shared ReadOnly Property RestoreError() As String
            Get
                Return ResourceManager.GetString("RestoreError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore Failed.
        '''</summary>
        Friend Shared ReadOnly Property RestoreFailed() As String
            Get
                Return ResourceManager.GetString("RestoreFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore Quote Database.
        '''</summary>
        Friend Shared ReadOnly Property RestoreQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("RestoreQuoteDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select End Customer Number..
        '''</summary>
        Friend Shared ReadOnly Property SelectEndCustomerNumber() As String
            Get
                Return ResourceManager.GetString("SelectEndCustomerNumber", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Send an email to {0}-{1}-&lt;TechSupport>.
        '''</summary>
        Friend Shared ReadOnly Property SendAnEMailTo_0_1_TechSupport() As String
            Get
                Return ResourceManager.GetString("SendAnEMailTo_0_1_TechSupport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Service Order.
        '''</summary>
        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Service Order: {0} Cannot Be Opened. -It may have been deleted by another user on your system..
        '''</summary>
        Friend Shared ReadOnly Property ServiceOrderCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("ServiceOrderCannotBeOpened", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Service Order(s) Selected.
        '''</summary>
        Friend Shared ReadOnly Property ServiceOrdersSelected() As String
            Get
                Return ResourceManager.GetString("ServiceOrdersSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Customer Database Cannot Be Backed Up at This Time because there are network connections from the following computer(s):.
        '''</summary>
        Friend Shared ReadOnly Property TheCustomerDatabaseCannotBeBackedUpAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers() As String
            Get
                Return ResourceManager.GetString("TheCustomerDatabaseCannotBeBackedUpAtThisTimeBecauseThereAreNetworkConnectionsFromTheFo" & _
                        "llowingComputers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Customer Database Cannot Be Restored at This Time because there are network connections from the following computer(s):.
        '''</summary>
        Friend Shared ReadOnly Property TheCustomerDatabaseCannotBeRestoredAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers() As String
            Get
                Return ResourceManager.GetString("TheCustomerDatabaseCannotBeRestoredAtThisTimeBecauseThereAreNetworkConnectionsFromTheFo" & _
                        "llowingComputers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Customer Database Must Be Restored Manually. Please Contact Your System Administrator..
        '''</summary>
        Friend Shared ReadOnly Property TheCustomerDatabaseMustBeRestoredManuallyPleaseContactYourSystemAdministrator() As String
            Get
                Return ResourceManager.GetString("TheCustomerDatabaseMustBeRestoredManuallyPleaseContactYourSystemAdministrator", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Database Currently in Use is Not a Customer Database. A Restore Cannot Be Performed..
        '''</summary>
        Friend Shared ReadOnly Property TheDatabaseCurrentlyInUseIsNotACustomerDatabaseARestoreCannotBePerformed() As String
            Get
                Return ResourceManager.GetString("TheDatabaseCurrentlyInUseIsNotACustomerDatabaseARestoreCannotBePerformed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The database selected is not a valid {0} customer database..
        '''</summary>
        Friend Shared ReadOnly Property TheDatabaseSelectedIsNotAValid_0_CustomerDatabase() As String
            Get
                Return ResourceManager.GetString("TheDatabaseSelectedIsNotAValid_0_CustomerDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The database selected is not a valid {0} quotes database..
        '''</summary>
        Friend Shared ReadOnly Property TheDatabaseSelectedIsNotAValid_0_QuotesDatabase() As String
            Get
                Return ResourceManager.GetString("TheDatabaseSelectedIsNotAValid_0_QuotesDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Database Selected Is Not a Valid Customer Database.
        '''</summary>
        Friend Shared ReadOnly Property TheDatabaseSelectedIsNotAValidCustomerDatabase() As String
            Get
                Return ResourceManager.GetString("TheDatabaseSelectedIsNotAValidCustomerDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Database Selected Is Not a Valid Quotes Database.
        '''</summary>
        Friend Shared ReadOnly Property TheDatabaseSelectedIsNotAValidQuotesDatabase() As String
            Get
                Return ResourceManager.GetString("TheDatabaseSelectedIsNotAValidQuotesDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The file you selected is the current Quote Database. Please select or enter the name of a different Quote Database to restore from..
        '''</summary>
        Friend Shared ReadOnly Property TheFileYouSelectedIsTheCurrentQuoteDatabasePleaseSelectOrEnterTheNameOfADifferentQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("TheFileYouSelectedIsTheCurrentQuoteDatabasePleaseSelectOrEnterTheNameOfADifferentQuoteD" & _
                        "atabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Catalog has Line Items with Invalid Old Price Version:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingCatalogHasLineItemsWithInvalidOldPriceVersion() As String
            Get
                Return ResourceManager.GetString("TheFollowingCatalogHasLineItemsWithInvalidOldPriceVersion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Catalogs have Line Items with Invalid Old Price Version:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingCatalogsHaveLineItemsWithInvalidOldPriceVersion() As String
            Get
                Return ResourceManager.GetString("TheFollowingCatalogsHaveLineItemsWithInvalidOldPriceVersion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Quote Can not be Converted:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingQuoteCanNotBeConverted() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuoteCanNotBeConverted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Quote Cannot be Converted, Because it Contains Invalid Price Version:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingQuoteCannotBeConvertedBecauseItContainsInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuoteCannotBeConvertedBecauseItContainsInvalidPriceVersion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Quotes Can not be Converted:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingQuotesCanNotBeConverted() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuotesCanNotBeConverted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Quotes Cannot be Converted, Because They Contain Invalid Price Version:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingQuotesCannotBeConvertedBecauseTheyContainInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuotesCannotBeConvertedBecauseTheyContainInvalidPriceVersion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Following Quotes Could Not Be Unlocked Because They Are Locked by Other Users:.
        '''</summary>
        Friend Shared ReadOnly Property TheFollowingQuotesCouldNotBeUnlockedBecauseTheyAreLockedByOtherUsers() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuotesCouldNotBeUnlockedBecauseTheyAreLockedByOtherUsers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Quote Database Cannot be Restored at This Time Because There are Network Connections From the Following Computer(s):.
        '''</summary>
        Friend Shared ReadOnly Property TheQuoteDatabaseCannotBeRestoredAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseCannotBeRestoredAtThisTimeBecauseThereAreNetworkConnectionsFromTheFoll" & _
                        "owingComputers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Quotes Database Must Be Backed Up Manually. Please Contact Your System Administrator..
        '''</summary>
        Friend Shared ReadOnly Property TheQuotesDatabaseMustBeBackedUpManuallyPleaseContactYourSystemAdministrator() As String
            Get
                Return ResourceManager.GetString("TheQuotesDatabaseMustBeBackedUpManuallyPleaseContactYourSystemAdministrator", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Quotes Database Must Be Restored Manually. Please Contact Your System Administrator..
        '''</summary>
        Friend Shared ReadOnly Property TheQuotesDatabaseMustBeRestoredManuallyPleaseContactYourSystemAdministrator() As String
            Get
                Return ResourceManager.GetString("TheQuotesDatabaseMustBeRestoredManuallyPleaseContactYourSystemAdministrator", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Selected Quote Has no Line Items to Print.
        '''</summary>
        Friend Shared ReadOnly Property TheSelectedQuoteHasNoLineItemsToPrint() As String
            Get
                Return ResourceManager.GetString("TheSelectedQuoteHasNoLineItemsToPrint", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Selected Quotes Have no Line Items to Print.
        '''</summary>
        Friend Shared ReadOnly Property TheSelectedQuotesHaveNoLineItemsToPrint() As String
            Get
                Return ResourceManager.GetString("TheSelectedQuotesHaveNoLineItemsToPrint", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The zip file you selected does not contain a valid customer database backup..
        '''</summary>
        Friend Shared ReadOnly Property TheZipFileYouSelectedDoesNotContainAValidCustomerDatabaseBackup() As String
            Get
                Return ResourceManager.GetString("TheZipFileYouSelectedDoesNotContainAValidCustomerDatabaseBackup", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The zip file you selected does not contain a valid database backup..
        '''</summary>
        Friend Shared ReadOnly Property TheZipFileYouSelectedDoesNotContainAValidDatabaseBackup() As String
            Get
                Return ResourceManager.GetString("TheZipFileYouSelectedDoesNotContainAValidDatabaseBackup", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This quote was priced at a different priced level..
        '''</summary>
        Friend Shared ReadOnly Property ThisQuoteWasPricedAtADifferentPriceLevel() As String
            Get
                Return ResourceManager.GetString("ThisQuoteWasPricedAtADifferentPriceLevel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Totals for Current List.
        '''</summary>
        Friend Shared ReadOnly Property TotalsForCurrentList() As String
            Get
                Return ResourceManager.GetString("TotalsForCurrentList", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unable to Delete The Quote, {0}, Because It Is Locked by Another User on Your System..
        '''</summary>
        Friend Shared ReadOnly Property UnableToDeleteTheQuote_0_ItIsLockedByAnotherUser() As String
            Get
                Return ResourceManager.GetString("UnableToDeleteTheQuote_0_ItIsLockedByAnotherUser", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown Catalog.
        '''</summary>
        Friend Shared ReadOnly Property UnknownCatalog() As String
            Get
                Return ResourceManager.GetString("UnknownCatalog", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Update Internet Explorer.
        '''</summary>
        Friend Shared ReadOnly Property UpdateInternetExplorer() As String
            Get
                Return ResourceManager.GetString("UpdateInternetExplorer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to View Status of Submitted Orders....
        '''</summary>
        Friend Shared ReadOnly Property ViewStatusOfSubmittedOrders() As String
            Get
                Return ResourceManager.GetString("ViewStatusOfSubmittedOrders", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to You can only open the quote if you reprice it! Do you wish to reprice the quote?.
        '''</summary>
        Friend Shared ReadOnly Property YouCanOnlyOpenTheQuoteIfYouRepriceItDoYouWishToRepriceTheQuote() As String
            Get
                Return ResourceManager.GetString("YouCanOnlyOpenTheQuoteIfYouRepriceItDoYouWishToRepriceTheQuote", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to You may not archive orders to the selected folder..
        '''</summary>
        Friend Shared ReadOnly Property YouMayNotArchiveOrdersToTheSelectedFolder() As String
            Get
                Return ResourceManager.GetString("YouMayNotArchiveOrdersToTheSelectedFolder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Your current archive folder is .
        '''</summary>
        Friend Shared ReadOnly Property YourCurrentArchiveFolderIs() As String
            Get
                Return ResourceManager.GetString("YourCurrentArchiveFolderIs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Your Database Was Successfully Backed Up.
        '''</summary>
        Friend Shared ReadOnly Property YourDatabaseWasSuccessfullyBackedUp() As String
            Get
                Return ResourceManager.GetString("YourDatabaseWasSuccessfullyBackedUp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Your Database Was Successfully Restored.
        '''</summary>
        Friend Shared ReadOnly Property YourDatabaseWasSuccessfullyRestored() As String
            Get
                Return ResourceManager.GetString("YourDatabaseWasSuccessfullyRestored", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Your file(s) will be saved in your Archive Folder as:.
        '''</summary>
        Friend Shared ReadOnly Property YourFilesWillBeSavedInYourArchiveFolderAs() As String
            Get
                Return ResourceManager.GetString("YourFilesWillBeSavedInYourArchiveFolderAs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Your file will be saved in your Archive Folder as:.
        '''</summary>
        Friend Shared ReadOnly Property YourFileWillBeSavedInYourArchiveFolderAs() As String
            Get
                Return ResourceManager.GetString("YourFileWillBeSavedInYourArchiveFolderAs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to You Selected A File Which Does Not Appear to Contain a Quote Database. Please Select or Enter the Name of a Quote Database to Restore From..
        '''</summary>
        Friend Shared ReadOnly Property YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabasePleaseSelectOrEnterTheNameOfAQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabasePleaseSelectOrEnterTheNameOfAQu" & _
                        "oteDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Zipped QuickQuote Database Backups Files (*.zip)|*.zip.
        '''</summary>
        Friend Shared ReadOnly Property ZipBackupDatabaseFilter() As String
            Get
                Return ResourceManager.GetString("ZipBackupDatabaseFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Zip Failed.
        '''</summary>
        Friend Shared ReadOnly Property ZipFailed() As String
            Get
                Return ResourceManager.GetString("ZipFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Zip of Database Failed.
        '''</summary>
        Friend Shared ReadOnly Property ZipOfDatabaseFailed() As String
            Get
                Return ResourceManager.GetString("ZipOfDatabaseFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Zipped Database Backups (*.zip)|*.zip.
        '''</summary>
        Friend Shared ReadOnly Property ZippedDatabaseFilter() As String
            Get
                Return ResourceManager.GetString("ZippedDatabaseFilter", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
