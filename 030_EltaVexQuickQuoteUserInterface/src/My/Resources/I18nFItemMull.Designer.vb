Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Class I18nFItemMull

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFItemMull", GetType(I18nFItemMull).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property About_0_1_() As String
            Get
                Return ResourceManager.GetString("About_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ActiveCatalog_0_1_() As String
            Get
                Return ResourceManager.GetString("ActiveCatalog_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddANewSublineToThisUnit() As String
            Get
                Return ResourceManager.GetString("AddANewSublineToThisUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddCommentsToThisLineItem() As String
            Get
                Return ResourceManager.GetString("AddCommentsToThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddNotes() As String
            Get
                Return ResourceManager.GetString("AddNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteUnit0() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteUnit0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BookCodeNotFound() As String
            Get
                Return ResourceManager.GetString("BookCodeNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CancelChangesToThisLineItem() As String
            Get
                Return ResourceManager.GetString("CancelChangesToThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CancelThisNewItem() As String
            Get
                Return ResourceManager.GetString("CancelThisNewItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotCloneTooManyUnits() As String
            Get
                Return ResourceManager.GetString("CannotCloneTooManyUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangingTheBookCodeWillDeleteTheExistingUnitsClickYesToProceedOrNoToCancelTheBookCodeChange() As String
            Get
                Return ResourceManager.GetString("ChangingTheBookCodeWillDeleteTheExistingUnitsClickYesToProceedOrNoToCancelTheBookC" & _
                        "odeChange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CreatingSublines() As String
            Get
                Return ResourceManager.GetString("CreatingSublines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteTheseUnits() As String
            Get
                Return ResourceManager.GetString("DeleteTheseUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteUnit() As String
            Get
                Return ResourceManager.GetString("DeleteUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoorCode() As String
            Get
                Return ResourceManager.GetString("DoorCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoYouWantToDeleteTheseUnits() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTheseUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoYouWantToDeleteThisUnit() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditCommentsForThisLineItem() As String
            Get
                Return ResourceManager.GetString("EditCommentsForThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditNotes() As String
            Get
                Return ResourceManager.GetString("EditNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EgressCalculatorUrl() As String
            Get
                Return ResourceManager.GetString("EgressCalculatorUrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EngineeringDrawingRequired() As String
            Get
                Return ResourceManager.GetString("EngineeringDrawingRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HowManyClones() As String
            Get
                Return ResourceManager.GetString("HowManyClones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HowManyCopiesDoYouWant0ToMakeOfTheSelectedUnit() As String
            Get
                Return ResourceManager.GetString("HowManyCopiesDoYouWant0ToMakeOfTheSelectedUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InItsCurrentStateThisUnitHasAPriceOfZero_0() As String
            Get
                Return ResourceManager.GetString("InItsCurrentStateThisUnitHasAPriceOfZero_0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidValue() As String
            Get
                Return ResourceManager.GetString("InvalidValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KeepWorkingOnThisLineItem() As String
            Get
                Return ResourceManager.GetString("KeepWorkingOnThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Line() As String
            Get
                Return ResourceManager.GetString("Line", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_() As String
            Get
                Return ResourceManager.GetString("NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterOrSelectADoorCodeForThisLineItem() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrSelectADoorCodeForThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProductNotFound() As String
            Get
                Return ResourceManager.GetString("ProductNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReleaseNotesVersion() As String
            Get
                Return ResourceManager.GetString("ReleaseNotesVersion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveThisLineItemWithAPriceOf_0() As String
            Get
                Return ResourceManager.GetString("SaveThisLineItemWithAPriceOf_0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveUnit() As String
            Get
                Return ResourceManager.GetString("SaveUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheBookCodeYouEnteredCouldNotBeFound0PleaseReTypeItOrSelectItFromTheDropdownList() As String
            Get
                Return ResourceManager.GetString("TheBookCodeYouEnteredCouldNotBeFound0PleaseReTypeItOrSelectItFromTheDropdownList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingSublineItemsAreNotAllowed() As String
            Get
                Return ResourceManager.GetString("TheFollowingSublineItemsAreNotAllowed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheMaximumOf36SublineUnitsHasBeenReachedNoMoreUnitsMayBeAdded() As String
            Get
                Return ResourceManager.GetString("TheMaximumOf36SublineUnitsHasBeenReachedNoMoreUnitsMayBeAdded", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheProductYouEnteredCouldNotBeFound0PleaseReTypeItOrSelectItFromTheDropdownList() As String
            Get
                Return ResourceManager.GetString("TheProductYouEnteredCouldNotBeFound0PleaseReTypeItOrSelectItFromTheDropdownList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheValueYouEnteredWouldIncreaseThe0NumberOfSublinesPastTheLimitOf36() As String
            Get
                Return ResourceManager.GetString("TheValueYouEnteredWouldIncreaseThe0NumberOfSublinesPastTheLimitOf36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisDoorCodeIsNotValid() As String
            Get
                Return ResourceManager.GetString("ThisDoorCodeIsNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisInformationIsRequiredForSubline() As String
            Get
                Return ResourceManager.GetString("ThisInformationIsRequiredForSubline", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisInformationIsRequiredForTheFollowingSublines() As String
            Get
                Return ResourceManager.GetString("ThisInformationIsRequiredForTheFollowingSublines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisInformationIsRequiredForTheMainLine() As String
            Get
                Return ResourceManager.GetString("ThisInformationIsRequiredForTheMainLine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisInformationIsRequiredForTheMainLineAsWellAsSubline() As String
            Get
                Return ResourceManager.GetString("ThisInformationIsRequiredForTheMainLineAsWellAsSubline", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisInformationIsRequiredForTheMainLineAsWellAsTheFollowingSublines() As String
            Get
                Return ResourceManager.GetString("ThisInformationIsRequiredForTheMainLineAsWellAsTheFollowingSublines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Type() As String
            Get
                Return ResourceManager.GetString("Type", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Unit() As String
            Get
                Return ResourceManager.GetString("Unit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Units() As String
            Get
                Return ResourceManager.GetString("Units", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WithoutDrawingNumbersTheUnitIsNotValid() As String
            Get
                Return ResourceManager.GetString("WithoutDrawingNumbersTheUnitIsNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouMustOnlyEnterANumericValue0AllOtherValuesWillBeIgnored() As String
            Get
                Return ResourceManager.GetString("YouMustOnlyEnterANumericValue0AllOtherValuesWillBeIgnored", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
