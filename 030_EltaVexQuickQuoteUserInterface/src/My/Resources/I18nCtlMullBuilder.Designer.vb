Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nCtlMullBuilder
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nCtlMullBuilder", GetType(I18nCtlMullBuilder).Assembly)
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
        
        Friend Shared ReadOnly Property AtLeastTwoUnitsMustExistBeforeThisMullCanBeVerified() As String
            Get
                Return ResourceManager.GetString("AtLeastTwoUnitsMustExistBeforeThisMullCanBeVerified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GapFound() As String
            Get
                Return ResourceManager.GetString("GapFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Height() As String
            Get
                Return ResourceManager.GetString("Height", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HeightUnknown() As String
            Get
                Return ResourceManager.GetString("HeightUnknown", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorizontalStudPocketSpread() As String
            Get
                Return ResourceManager.GetString("HorizontalStudPocketSpread", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IncorrectStudPositioning() As String
            Get
                Return ResourceManager.GetString("IncorrectStudPositioning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LessThan2Units() As String
            Get
                Return ResourceManager.GetString("LessThan2Units", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MullValidationError() As String
            Get
                Return ResourceManager.GetString("MullValidationError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NotAValidUnit() As String
            Get
                Return ResourceManager.GetString("NotAValidUnit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OneOrMoreOfTheSublineItemsForThisUnitAreNotInTheCorrectPosition() As String
            Get
                Return ResourceManager.GetString("OneOrMoreOfTheSublineItemsForThisUnitAreNotInTheCorrectPosition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OneOrMoreStudsAreNotPositionedCorrectlyYouWillNeedToCorrectlyPositionAllStudsToProceed() As String
            Get
                Return ResourceManager.GetString("OneOrMoreStudsAreNotPositionedCorrectlyYouWillNeedToCorrectlyPositionAllStudsToProc" & _
                        "eed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseCheckTheValidationRulesForThisTypeOfUnitForMoreInformation() As String
            Get
                Return ResourceManager.GetString("PleaseCheckTheValidationRulesForThisTypeOfUnitForMoreInformation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property The_0_CannotBeUsedAsSublineBecauseItHasNoDrawingPleaseRemoveThisItem() As String
            Get
                Return ResourceManager.GetString("The_0_CannotBeUsedAsSublineBecauseItHasNoDrawingPleaseRemoveThisItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheHeightsOfOneOrMoreSublineItemsInThisUnitAreUneven() As String
            Get
                Return ResourceManager.GetString("TheHeightsOfOneOrMoreSublineItemsInThisUnitAreUneven", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheLayoutOfTheSublineItemsDoesNotMatchUpWithThePatternSelected() As String
            Get
                Return ResourceManager.GetString("TheLayoutOfTheSublineItemsDoesNotMatchUpWithThePatternSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThePatternYouHaveChosenDoesNotVerifyWithTheLayoutOfTheSublineItems() As String
            Get
                Return ResourceManager.GetString("ThePatternYouHaveChosenDoesNotVerifyWithTheLayoutOfTheSublineItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreGapsBetweenTheSublineItemsMakeSureThatAllTheSublineItemsAreTouching() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreGapsBetweenTheSublineItemsMakeSureThatAllTheSublineItemsAreTouchi" & _
                        "ng", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreTooManySublineItemsInOneOrMoreRowsForThisUnit() As String
            Get
                Return ResourceManager.GetString("ThereAreTooManySublineItemsInOneOrMoreRowsForThisUnit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereIsAGapBetweenSublineItems_0_And_1_() As String
            Get
                Return ResourceManager.GetString("ThereIsAGapBetweenSublineItems_0_And_1_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheWidthsOfOneOrMoreSublineItemsInThisUnitAreUneven() As String
            Get
                Return ResourceManager.GetString("TheWidthsOfOneOrMoreSublineItemsInThisUnitAreUneven", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UnknownStudType_0_() As String
            Get
                Return ResourceManager.GetString("UnknownStudType_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ValidationError() As String
            Get
                Return ResourceManager.GetString("ValidationError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ValidationWarning() As String
            Get
                Return ResourceManager.GetString("ValidationWarning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerticalStudPocketSpread() As String
            Get
                Return ResourceManager.GetString("VerticalStudPocketSpread", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Width() As String
            Get
                Return ResourceManager.GetString("Width", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WidthUnknown() As String
            Get
                Return ResourceManager.GetString("WidthUnknown", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
