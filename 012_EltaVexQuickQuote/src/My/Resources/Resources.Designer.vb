Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AppWillNotFunctionWithoutAValidDatabasePathThisApplicationWillNowExit() As String
            Get
                Return ResourceManager.GetString("AppWillNotFunctionWithoutAValidDatabasePathThisApplicationWillNowExit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HasEncounteredAnErrorWhileStartingUpAndWillNowShutDown() As String
            Get
                Return ResourceManager.GetString("HasEncounteredAnErrorWhileStartingUpAndWillNowShutDown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InOrderToRun_1_YouMustSelectA_2_Supplier() As String
            Get
                Return ResourceManager.GetString("InOrderToRun_1_YouMustSelectA_2_Supplier", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoChangesCanBeMadeToTheQuoteDatabaseBecauseItIsReadOnlyPleaseSelectADifferentDatabase() As String
            Get
                Return ResourceManager.GetString("NoChangesCanBeMadeToTheQuoteDatabaseBecauseItIsReadOnlyPleaseSelectADifferentDatabase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuickQuoteUpdateRequired() As String
            Get
                Return ResourceManager.GetString("QuickQuoteUpdateRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuotesDatabaseCannotBeUpdated() As String
            Get
                Return ResourceManager.GetString("QuotesDatabaseCannotBeUpdated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuotesDatabaseInvalid() As String
            Get
                Return ResourceManager.GetString("QuotesDatabaseInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuotesDatabaseIsCorrupted() As String
            Get
                Return ResourceManager.GetString("QuotesDatabaseIsCorrupted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuotesDatabaseIsUnavailable() As String
            Get
                Return ResourceManager.GetString("QuotesDatabaseIsUnavailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StationIDCodeRequired() As String
            Get
                Return ResourceManager.GetString("StationIDCodeRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupplierRequired() As String
            Get
                Return ResourceManager.GetString("SupplierRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheFollowingCatalogsWillNotBeAvailableUntilANewVersionOfQuickQuoteIsInstalled() As String
            Get
                Return ResourceManager.GetString("TheFollowingCatalogsWillNotBeAvailableUntilANewVersionOfQuickQuoteIsInstalled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheFollowingUnexpectedErrorOccurredQuickQuoteWillNowShutDown() As String
            Get
                Return ResourceManager.GetString("TheFollowingUnexpectedErrorOccurredQuickQuoteWillNowShutDown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheNetworkDatabaseDoesNotAcceptSQLLoginsPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect() As String
            Get
                Return ResourceManager.GetString("TheNetworkDatabaseDoesNotAcceptSQLLoginsPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheNetworkDatabaseWouldNotAcceptYourLoginPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect() As String
            Get
                Return ResourceManager.GetString("TheNetworkDatabaseWouldNotAcceptYourLoginPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheQuoteDatabaseDoesNotExistOrIsUnreachablePleaseVerifyThatTheDatabaseExistsAndItsNameHasBeenEnteredCorrectly() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseDoesNotExistOrIsUnreachablePleaseVerifyThatTheDatabaseExistsAndItsNameHasBeenEnteredCorrectly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheQuotesDatabaseIsNotAvailableRightNowBecauseItIsBeingUpgraded() As String
            Get
                Return ResourceManager.GetString("TheQuotesDatabaseIsNotAvailableRightNowBecauseItIsBeingUpgraded", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheServerTheQuoteDatabaseResidesOnCouldNotBeFoundPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect() As String
            Get
                Return ResourceManager.GetString("TheServerTheQuoteDatabaseResidesOnCouldNotBeFoundPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ToRun_0_1_YouMustEnterAStationID() As String
            Get
                Return ResourceManager.GetString("ToRun_0_1_YouMustEnterAStationID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WillNowShutDown() As String
            Get
                Return ResourceManager.GetString("WillNowShutDown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YourQuotesDatabaseAppearsToBeSeriouslyCorrupted() As String
            Get
                Return ResourceManager.GetString("YourQuotesDatabaseAppearsToBeSeriouslyCorrupted", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
