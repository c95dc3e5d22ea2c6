Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nGeneral
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nGeneral", GetType(I18nGeneral).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to and.
        '''</summary>
        Friend Shared ReadOnly Property _And_() As String
            Get
                Return ResourceManager.GetString("_And_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &amp; 0 Have a restricted shipping status and cannot be shipped next day.
        '''</summary>
        Friend Shared ReadOnly Property And_0_HaveARestrictedShippingStatusAndCannotBeShippedNextDay() As String
            Get
                Return ResourceManager.GetString("And_0_HaveARestrictedShippingStatusAndCannotBeShippedNextDay", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property AuralastInfo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AuralastInfo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to *.bak|*.BAK.
        '''</summary>
        Friend Shared ReadOnly Property BackupBakFilter() As String
            Get
                Return ResourceManager.GetString("BackupBakFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Would you like to back up the QuickQuote database now?
        '''  It is recommended that you back up your QuickQuote database periodically..
        '''</summary>
        Friend Shared ReadOnly Property BackupDatabasePeriodically() As String
            Get
                Return ResourceManager.GetString("BackupDatabasePeriodically", resourceCulture)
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
        '''  Looks up a localized string similar to Backup of Database Failed.
        '''</summary>
        Friend Shared ReadOnly Property BackupOfDatabaseFailed() As String
            Get
                Return ResourceManager.GetString("BackupOfDatabaseFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Backup Quotes Database.
        '''</summary>
        Friend Shared ReadOnly Property BackupQuotesDatabase() As String
            Get
                Return ResourceManager.GetString("BackupQuotesDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to *.zip|*.ZIP.
        '''</summary>
        Friend Shared ReadOnly Property BackupZipFilter() As String
            Get
                Return ResourceManager.GetString("BackupZipFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Compact and Repair Failed.
        '''</summary>
        Friend Shared ReadOnly Property CompactAndRepairFailed() As String
            Get
                Return ResourceManager.GetString("CompactAndRepairFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Compact and Repair Successful.
        '''</summary>
        Friend Shared ReadOnly Property CompactAndRepairSuccessful() As String
            Get
                Return ResourceManager.GetString("CompactAndRepairSuccessful", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create new backup now?.
        '''</summary>
        Friend Shared ReadOnly Property CreateNewBackupNow() As String
            Get
                Return ResourceManager.GetString("CreateNewBackupNow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database backed up OK.
        '''</summary>
        Friend Shared ReadOnly Property DatabaseBackedUpOK() As String
            Get
                Return ResourceManager.GetString("DatabaseBackedUpOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database compacted and repaired OK.
        '''</summary>
        Friend Shared ReadOnly Property DatabaseCompactedOK() As String
            Get
                Return ResourceManager.GetString("DatabaseCompactedOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database compact and repair failed.
        '''</summary>
        Friend Shared ReadOnly Property DatabaseCompactRepairFailed() As String
            Get
                Return ResourceManager.GetString("DatabaseCompactRepairFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to don&apos;t.
        '''</summary>
        Friend Shared ReadOnly Property Dont() As String
            Get
                Return ResourceManager.GetString("Dont", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do...
        '''</summary>
        Friend Shared ReadOnly Property DontAskMeAgain() As String
            Get
                Return ResourceManager.GetString("DontAskMeAgain", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to continue? Click YES to continue or NO to make changes to this screen..
        '''</summary>
        Friend Shared ReadOnly Property DoYouWantToContinueClickYesToContinueOrNoToMakeChangesToThisScreen() As String
            Get
                Return ResourceManager.GetString("DoYouWantToContinueClickYesToContinueOrNoToMakeChangesToThisScreen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property ES_Manufacturer_Windows() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ES_Manufacturer_Windows", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property ES_Manufacturer_Windows_FR_CA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ES_Manufacturer_Windows_FR_CA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property Image1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property EltaVexLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EltaVexLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property EltaVexPerfectFitLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EltaVexPerfectFitLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please try again later when you are the only one using the database..
        '''</summary>
        Friend Shared ReadOnly Property PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase() As String
            Get
                Return ResourceManager.GetString("PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Postal Code.
        '''</summary>
        Friend Shared ReadOnly Property PostalCode() As String
            Get
                Return ResourceManager.GetString("PostalCode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Province.
        '''</summary>
        Friend Shared ReadOnly Property Province() As String
            Get
                Return ResourceManager.GetString("Province", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to QuickQuote cannot back up your network database. Please contact your system administrator..
        '''</summary>
        Friend Shared ReadOnly Property QuickQuoteCannotBackUpYourNetworkDatabasePleaseContactYourSystemAdministrator() As String
            Get
                Return ResourceManager.GetString("QuickQuoteCannotBackUpYourNetworkDatabasePleaseContactYourSystemAdministrator", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The quotes database is corrupted. QuickQuote could not resolve this issue. Please call your administrator for more information..
        '''</summary>
        Friend Shared ReadOnly Property QuotesDatabaseIsCorrupted() As String
            Get
                Return ResourceManager.GetString("QuotesDatabaseIsCorrupted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SplashGraphic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashGraphic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SplashGraphic_Old() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashGraphic_Old", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SplashGraphic_TEST() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashGraphic_TEST", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to State.
        '''</summary>
        Friend Shared ReadOnly Property State() As String
            Get
                Return ResourceManager.GetString("State", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The file: {0} could not be found..
        '''</summary>
        Friend Shared ReadOnly Property TheFile_0_CouldNotBeFound() As String
            Get
                Return ResourceManager.GetString("TheFile_0_CouldNotBeFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The quote database cannot be backed up at this time because there are network connections from the following computers:.
        '''</summary>
        Friend Shared ReadOnly Property TheQuoteDatabaseCannotBeBackedUpAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseCannotBeBackedUpAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollo" & _ 
                        "wingComputers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The quote database cannot be repaired and compacted at this time because there are network connections from the following computers:.
        '''</summary>
        Friend Shared ReadOnly Property TheQuoteDatabaseCannotBeRepairedAndCompactedAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseCannotBeRepairedAndCompactedAtThisTimeBecauseThereAreNetworkConnections" & _ 
                        "FromTheFollowingComputers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The quotes database does not support compact repair. Please contact your system administrator..
        '''</summary>
        Friend Shared ReadOnly Property TheQuotesDatabaseDoesNotSupportCompactRepairPleaseSeeYourSystemAdministrator() As String
            Get
                Return ResourceManager.GetString("TheQuotesDatabaseDoesNotSupportCompactRepairPleaseSeeYourSystemAdministrator", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This quote has no line items and will not be printed..
        '''</summary>
        Friend Shared ReadOnly Property ThisQuoteHasNoLineItemsAndWillNotBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisQuoteHasNoLineItemsAndWillNotBePrinted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update Matching Line Item Discounts.
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsAllLineItems() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsAllLineItems", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Apply the discount to all line items that have the same discounts that you are changing from.
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsApplyTheDiscountToAllLineItemsThatHaveTheSameDiscountsThatYouAreChangingFrom() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsApplyTheDiscountToAllLineItemsThatHaveTheSameDiscountsThatYouAreChangingF" & _ 
                        "rom", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Apply the header-level discount to every line item.
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsApplyTheHeaderLevelDiscountToEveryLineItem() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsApplyTheHeaderLevelDiscountToEveryLineItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel Changes.
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsCancelChanges() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsCancelChanges", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to How should the line item discounts be applied?.
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsHowShouldTheLineItemDiscountsBeApplied() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsHowShouldTheLineItemDiscountsBeApplied", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update Matching Line Item Discounts.
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsMatchingLineItems() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsMatchingLineItems", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No discounts will be changed at this time..
        '''</summary>
        Friend Shared ReadOnly Property UpdateDiscountsNoDiscountsWillBeChangedAtThisTime() As String
            Get
                Return ResourceManager.GetString("UpdateDiscountsNoDiscountsWillBeChangedAtThisTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You have selected next day shipping but line: 0 has a restricted shipping status and cannot be shipped next day..
        '''</summary>
        Friend Shared ReadOnly Property YouHaveSelectedNextDayShippingButLine_0_HasARestrictedShippingStatusAndCannotBeShippedNextDay() As String
            Get
                Return ResourceManager.GetString("YouHaveSelectedNextDayShippingButLine_0_HasARestrictedShippingStatusAndCannotBeShippedNe" & _ 
                        "xtDay", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You have selected next day shipping but lines: {0}.
        '''</summary>
        Friend Shared ReadOnly Property YouHaveSelectedNextDayShippingButLines_0_() As String
            Get
                Return ResourceManager.GetString("YouHaveSelectedNextDayShippingButLines_0_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Your database was successfully backed up..
        '''</summary>
        Friend Shared ReadOnly Property YourDatabaseWasSuccessfullyBackedUp() As String
            Get
                Return ResourceManager.GetString("YourDatabaseWasSuccessfullyBackedUp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Your quotes database appears to be seriously corrupted, and could not be fully resolved. Some of your quotes may be lost or corrupted. Please contact your system administrator..
        '''</summary>
        Friend Shared ReadOnly Property YourQuotesDatabaseAppearsToBeSeriouslyCorrupted() As String
            Get
                Return ResourceManager.GetString("YourQuotesDatabaseAppearsToBeSeriouslyCorrupted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Zip Code.
        '''</summary>
        Friend Shared ReadOnly Property ZipCode() As String
            Get
                Return ResourceManager.GetString("ZipCode", resourceCulture)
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
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
    Friend Class I18nMarkupControl
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nMarkupControl", GetType(I18nMarkupControl).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Did you mean to enter {0}?.
        '''</summary>
        Friend Shared ReadOnly Property DidYouMeanToEnter0() As String
            Get
                Return ResourceManager.GetString("DidYouMeanToEnter0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please enter a numeric value for {0}..
        '''</summary>
        Friend Shared ReadOnly Property PleaseEnterANumericValueFor_0_() As String
            Get
                Return ResourceManager.GetString("PleaseEnterANumericValueFor_0_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please use a value that is between -400% and 400% for {0}..
        '''</summary>
        Friend Shared ReadOnly Property PleaseUseAValueThatIsBetween400And400For_0_() As String
            Get
                Return ResourceManager.GetString("PleaseUseAValueThatIsBetween400And400For_0_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The discount entered will increase the net price over the list..
        '''</summary>
        Friend Shared ReadOnly Property TheDiscountEnteredWillIncreaseTheNetPriceOverTheList() As String
            Get
                Return ResourceManager.GetString("TheDiscountEnteredWillIncreaseTheNetPriceOverTheList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Discount 1.
        '''</summary>
        Friend Shared ReadOnly Property uxDiscount1TextBox_Label() As String
            Get
                Return ResourceManager.GetString("uxDiscount1TextBox_Label", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Discount 2.
        '''</summary>
        Friend Shared ReadOnly Property uxDiscount2TextBox_Label() As String
            Get
                Return ResourceManager.GetString("uxDiscount2TextBox_Label", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Discount 3.
        '''</summary>
        Friend Shared ReadOnly Property uxDiscount3TextBox_Label() As String
            Get
                Return ResourceManager.GetString("uxDiscount3TextBox_Label", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string for the exterior discount label.
        '''</summary>
        Friend Shared ReadOnly Property uxEltaVexDiscountLabel_JW() As String
            Get
                Return ResourceManager.GetString("uxEltaVexDiscountLabel_JW", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SDA Discount.
        '''</summary>
        Friend Shared ReadOnly Property uxEltaVexDiscountLabel_SDA() As String
            Get
                Return ResourceManager.GetString("uxEltaVexDiscountLabel_SDA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Margin Percentage.
        '''</summary>
        Friend Shared ReadOnly Property uxMarginPercentageTextBox_Label() As String
            Get
                Return ResourceManager.GetString("uxMarginPercentageTextBox_Label", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Markup Amount.
        '''</summary>
        Friend Shared ReadOnly Property uxMarkupAmountTextBox_Label() As String
            Get
                Return ResourceManager.GetString("uxMarkupAmountTextBox_Label", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Markup Percentage.
        '''</summary>
        Friend Shared ReadOnly Property uxMarkupPercentageTextBox_Label() As String
            Get
                Return ResourceManager.GetString("uxMarkupPercentageTextBox_Label", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nQuoteListFilter
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nQuoteListFilter", GetType(I18nQuoteListFilter).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All.
        '''</summary>
        Friend Shared ReadOnly Property All() As String
            Get
                Return ResourceManager.GetString("All", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All Orders.
        '''</summary>
        Friend Shared ReadOnly Property AllOrders() As String
            Get
                Return ResourceManager.GetString("AllOrders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All Quotes.
        '''</summary>
        Friend Shared ReadOnly Property AllQuotes() As String
            Get
                Return ResourceManager.GetString("AllQuotes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All Replacement Orders.
        '''</summary>
        Friend Shared ReadOnly Property AllReplacementOrders() As String
            Get
                Return ResourceManager.GetString("AllReplacementOrders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All Service Orders.
        '''</summary>
        Friend Shared ReadOnly Property AllServiceOrders() As String
            Get
                Return ResourceManager.GetString("AllServiceOrders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Exported Order.
        '''</summary>
        Friend Shared ReadOnly Property ExportedOrder() As String
            Get
                Return ResourceManager.GetString("ExportedOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Exported Quote.
        '''</summary>
        Friend Shared ReadOnly Property ExportedQuote() As String
            Get
                Return ResourceManager.GetString("ExportedQuote", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Exported Replacement Order.
        '''</summary>
        Friend Shared ReadOnly Property ExportedReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ExportedReplacementOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Exported Service Order.
        '''</summary>
        Friend Shared ReadOnly Property ExportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ExportedServiceOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter the list by Building Type.
        '''</summary>
        Friend Shared ReadOnly Property FilterTheListByBuildingType() As String
            Get
                Return ResourceManager.GetString("FilterTheListByBuildingType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter the list by Catalog.
        '''</summary>
        Friend Shared ReadOnly Property FilterTheListByCatalog() As String
            Get
                Return ResourceManager.GetString("FilterTheListByCatalog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter the list by Construction Type.
        '''</summary>
        Friend Shared ReadOnly Property FilterTheListByConstructionType() As String
            Get
                Return ResourceManager.GetString("FilterTheListByConstructionType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter the list by Customer.
        '''</summary>
        Friend Shared ReadOnly Property FilterTheListByCustomer() As String
            Get
                Return ResourceManager.GetString("FilterTheListByCustomer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter the list by Order Type.
        '''</summary>
        Friend Shared ReadOnly Property FilterTheListByOrderType() As String
            Get
                Return ResourceManager.GetString("FilterTheListByOrderType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter the list by Sales Rep.
        '''</summary>
        Friend Shared ReadOnly Property FilterTheListBySalesRep() As String
            Get
                Return ResourceManager.GetString("FilterTheListBySalesRep", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Imported Order.
        '''</summary>
        Friend Shared ReadOnly Property ImportedOrder() As String
            Get
                Return ResourceManager.GetString("ImportedOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Imported Quote.
        '''</summary>
        Friend Shared ReadOnly Property ImportedQuote() As String
            Get
                Return ResourceManager.GetString("ImportedQuote", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Imported Replacement Order.
        '''</summary>
        Friend Shared ReadOnly Property ImportedReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ImportedReplacementOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Imported Service Order.
        '''</summary>
        Friend Shared ReadOnly Property ImportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ImportedServiceOrder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Order.
        '''</summary>
        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Quote.
        '''</summary>
        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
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
        '''  Looks up a localized string similar to Service Order.
        '''</summary>
        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
