Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nMIDEVIOAttribute
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Attributer.I18nMIDEVIOAttribute", GetType(I18nMIDEVIOAttribute).Assembly)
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
        '''  Looks up a localized string similar to At least one Multi-Pick option must be selected..
        '''</summary>
        Friend Shared ReadOnly Property AtLeastOneMultiPickOptionMustBeSelected() As String
            Get
                Return ResourceManager.GetString("AtLeastOneMultiPickOptionMustBeSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not convert &apos;{0}&apos; to a numeric format..
        '''</summary>
        Friend Shared ReadOnly Property CouldNotConvert_0_ToNumericFormat() As String
            Get
                Return ResourceManager.GetString("CouldNotConvert_0_ToNumericFormat", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Internal data error. Invalid attribute string length..
        '''</summary>
        Friend Shared ReadOnly Property InternalDataErrorInvalidAttributeStringLength() As String
            Get
                Return ResourceManager.GetString("InternalDataErrorInvalidAttributeStringLength", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Minimum value allowed: {0}, Maximum value allowed: {1}.
        '''</summary>
        Friend Shared ReadOnly Property MinMax() As String
            Get
                Return ResourceManager.GetString("MinMax", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Must match one of the standard values..
        '''</summary>
        Friend Shared ReadOnly Property MustMatchOneOfTheStandardValues() As String
            Get
                Return ResourceManager.GetString("MustMatchOneOfTheStandardValues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Only whole numbers permitted..
        '''</summary>
        Friend Shared ReadOnly Property OnlyWholeNumbersPermitted() As String
            Get
                Return ResourceManager.GetString("OnlyWholeNumbersPermitted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please select a value from the list..
        '''</summary>
        Friend Shared ReadOnly Property PleaseSelectAValueFromTheList() As String
            Get
                Return ResourceManager.GetString("PleaseSelectAValueFromTheList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Smallest fractional increment is {0:F2}..
        '''</summary>
        Friend Shared ReadOnly Property SmallestFractionalIncrementIs1_0_() As String
            Get
                Return ResourceManager.GetString("SmallestFractionalIncrementIs1_0_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The maximum length allowed for this attribute is {0}.
        '''</summary>
        Friend Shared ReadOnly Property TheMaximumLengthAllowedForThisAttributeIs_0() As String
            Get
                Return ResourceManager.GetString("TheMaximumLengthAllowedForThisAttributeIs_0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The previously selected option is no longer available..
        '''</summary>
        Friend Shared ReadOnly Property ThePreviouslySelectedOptionIsNoLongerAvailable() As String
            Get
                Return ResourceManager.GetString("ThePreviouslySelectedOptionIsNoLongerAvailable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The previously selected value of &apos;{0}&apos; is no longer available..
        '''</summary>
        Friend Shared ReadOnly Property ThePreviouslySelectedValueOf_0_IsNoLongerAvailable() As String
            Get
                Return ResourceManager.GetString("ThePreviouslySelectedValueOf_0_IsNoLongerAvailable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This item was previously disabled but can now be changed.
        '''</summary>
        Friend Shared ReadOnly Property ThisItemWasPreviouslyDisabledButCanNowBeChanged() As String
            Get
                Return ResourceManager.GetString("ThisItemWasPreviouslyDisabledButCanNowBeChanged", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nMullSubLines
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Attributer.I18nMullSubLines", GetType(I18nMullSubLines).Assembly)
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
        '''  Looks up a localized string similar to There are multiple, columns–or rows–that are not the same length or height. Try selecting a different pattern.
        '''</summary>
        Friend Shared ReadOnly Property CannotValidateMullError2() As String
            Get
                Return ResourceManager.GetString("CannotValidateMullError2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This Mull differs from the original order that the factory received. Please contact a factory representative for specially altered Mulls..
        '''</summary>
        Friend Shared ReadOnly Property CannotValidateMullError4() As String
            Get
                Return ResourceManager.GetString("CannotValidateMullError4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mull pattern not found for entity {0}, generic {1}..
        '''</summary>
        Friend Shared ReadOnly Property MullPatternNotFoundForEntity_0_Generic_1_() As String
            Get
                Return ResourceManager.GetString("MullPatternNotFoundForEntity_0_Generic_1_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A Mull unit must have at least 2 subline items..
        '''</summary>
        Friend Shared ReadOnly Property MullUnitMustHaveAtLeast2SublineItems() As String
            Get
                Return ResourceManager.GetString("MullUnitMustHaveAtLeast2SublineItems", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to One or more of the subline items for this unit are not in the correct position..
        '''</summary>
        Friend Shared ReadOnly Property OneOrMoreOfTheSublineItemsForThisUnitAreNotInTheCorrectPosition() As String
            Get
                Return ResourceManager.GetString("OneOrMoreOfTheSublineItemsForThisUnitAreNotInTheCorrectPosition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to One or more of the subline items for this unit have different heights. Try selecting a different pattern..
        '''</summary>
        Friend Shared ReadOnly Property TheHeightsOfOneOrMoreSublineItemsInThisUnitAreUneven() As String
            Get
                Return ResourceManager.GetString("TheHeightsOfOneOrMoreSublineItemsInThisUnitAreUneven", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The vertical and horizontal layout of the subline items does not match the pattern selected. Please try selecting a different pattern..
        '''</summary>
        Friend Shared ReadOnly Property TheLayoutOfTheSublineItemsDoesNotMatchUpWithThePatternSelected() As String
            Get
                Return ResourceManager.GetString("TheLayoutOfTheSublineItemsDoesNotMatchUpWithThePatternSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The pattern you have chosen does not match the layout of the subline items. Try changing the pattern or edit the subline items as needed..
        '''</summary>
        Friend Shared ReadOnly Property ThePatternYouHaveChosenDoesNotVerifyWithTheLayoutOfTheSublineItems() As String
            Get
                Return ResourceManager.GetString("ThePatternYouHaveChosenDoesNotVerifyWithTheLayoutOfTheSublineItems", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to There are one or more gaps between the subline items. Make sure that all the subline items are touching..
        '''</summary>
        Friend Shared ReadOnly Property ThereAreOneOrMoreGapsBetweenTheSublineItemsMakeSureThatAllTheSublineItemsAreTouching() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreGapsBetweenTheSublineItemsMakeSureThatAllTheSublineItemsAreTouching", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to There are too many subline items in one or more rows for this unit..
        '''</summary>
        Friend Shared ReadOnly Property ThereAreTooManySublineItemsInOneOrMoreRowsForThisUnit() As String
            Get
                Return ResourceManager.GetString("ThereAreTooManySublineItemsInOneOrMoreRowsForThisUnit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to One or more of the subline items for this unit have different widths. Try selecting a different pattern..
        '''</summary>
        Friend Shared ReadOnly Property TheWidthsOfOneOrMoreSublineItemsInThisUnitAreUneven() As String
            Get
                Return ResourceManager.GetString("TheWidthsOfOneOrMoreSublineItemsInThisUnitAreUneven", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This Mull cannot be verified. Please move your cursor from the Subline Items of this Mull and try again..
        '''</summary>
        Friend Shared ReadOnly Property ThisMullCannotBeVerifiedMullError3() As String
            Get
                Return ResourceManager.GetString("ThisMullCannotBeVerifiedMullError3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Validation Warning.
        '''</summary>
        Friend Shared ReadOnly Property ValidationWarning() As String
            Get
                Return ResourceManager.GetString("ValidationWarning", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
