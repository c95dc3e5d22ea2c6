Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFUpdateDatabase
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFUpdateDatabase", GetType(I18nFUpdateDatabase).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _0_DatabaseUpdateManager() As String
            Get
                Return ResourceManager.GetString("_0_DatabaseUpdateManager", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Continue() As String
            Get
                Return ResourceManager.GetString("Continue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Exit() As String
            Get
                Return ResourceManager.GetString("Exit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ADatabaseUpdaterWasNotFoundTheDatabaseUpdateCannotBePerformed() As String
            Get
                Return ResourceManager.GetString("ADatabaseUpdaterWasNotFoundTheDatabaseUpdateCannotBePerformed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ClickUpdateToContinue() As String
            Get
                Return ResourceManager.GetString("ClickUpdateToContinue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ClickUpdateToContinueOrClickCloseToExit_2_() As String
            Get
                Return ResourceManager.GetString("ClickUpdateToContinueOrClickCloseToExit_2_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CustomerDatabaseCannotBeUpdated() As String
            Get
                Return ResourceManager.GetString("CustomerDatabaseCannotBeUpdated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetailsExpand() As String
            Get
                Return ResourceManager.GetString("DetailsExpand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetailsShrink() As String
            Get
                Return ResourceManager.GetString("DetailsShrink", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteDatabaseCannotBeUpdated() As String
            Get
                Return ResourceManager.GetString("QuoteDatabaseCannotBeUpdated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheDatabaseCouldNotBeUpdatedClickExitToClose_0_() As String
            Get
                Return ResourceManager.GetString("TheDatabaseCouldNotBeUpdatedClickExitToClose_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheDatabaseWasSuccessfullyUpdatedClickContinueToOpen_0_() As String
            Get
                Return ResourceManager.GetString("TheDatabaseWasSuccessfullyUpdatedClickContinueToOpen_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisProcessCanTakeAConsiderableAmountOfTimeDependingOnTheSizeOfTheDatabaseAndTheSpeedOfYourComputer_0__0_WARNINGTerminatingQuickQuoteDuringTheUpdateProcessMayDamageYourQuotesDatabase() As String
            Get
                Return ResourceManager.GetString("ThisProcessCanTakeAConsiderableAmountOfTimeDependingOnTheSizeOfTheDatabaseAndTheSpee" & _ 
                        "dOfYourComputer_0__0_WARNINGTerminatingQuickQuoteDuringTheUpdateProcessMayDamag" & _ 
                        "eYourQuotesDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WillNowShutDown() As String
            Get
                Return ResourceManager.GetString("WillNowShutDown", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
