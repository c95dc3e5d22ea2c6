' Declares the contract for one configurable attribute of a line item: its value, the rules that
' can exclude, hide or require it, how it is described, and the calls that change it. A value goes
' in through the SetValue overloads, which differ by the value's type and by how many of operator,
' set-by source, precedence and force arguments the caller supplies. Values come back out as
' IAttributeValue objects in CurrentValue and DefaultValue, and as an IAttributeValueList in
' PossibleValues. Every property here is read-only, so within this contract a change goes through
' a method such as SetValue, UnSetValue, RefreshState, Reset or ClearPossibleValues.
Imports EltaVex.QuickQuote.Interfaces

Namespace Interfaces.Attributer

    Public Interface IAttribute

#Region "Properties"

        ''' <summary>
        ''' The value is exposed three ways: FormattedValue and Value as strings, and ConvertedValue
        ''' as a Double.
        ''' </summary>
        ReadOnly Property FormattedValue() As String
        ReadOnly Property ConvertedValue() As Double
        ReadOnly Property AttributeID() As Integer
        ReadOnly Property AttributeStringLength() As Integer
        ''' <summary>
        ''' The Obsolete attribute makes the compiler warn each caller of AttributeStringValue, but
        ''' the property stays in the contract, so every implementation still has to supply it.
        ''' </summary>
        <Obsolete("The attribute string value often isn't useful until we're creating the attribute string.  Left in place for backwards compatibility.")>
        ReadOnly Property AttributeStringValue() As String
        ReadOnly Property AttributeType() As String
        ''' <summary>
        ''' The type is given twice, as a string in AttributeType and as the AttributeTypeValues
        ''' enum here, the same pairing of string and enum used for the set-by members further down.
        ''' </summary>
        ReadOnly Property AttributeTypeValue() As EltaVex.QuickQuote.Attributer.AttributeTypeValues
        ReadOnly Property BackDescription() As String
        ''' <summary>
        ''' CurrentValue and DefaultValue share the IAttributeValue shape, so each carries its
        ''' operator, precedence and source description along with the string value.
        ''' </summary>
        ReadOnly Property CurrentValue() As IAttributeValue
        ReadOnly Property DefaultValue() As IAttributeValue
        ReadOnly Property DefinesStandardSize() As Boolean
        ReadOnly Property Description() As String
        ReadOnly Property MidevioDisplay() As Boolean
        ReadOnly Property MIDEVIOGroupName() As String
        ReadOnly Property MIDEVIOGroupNo() As Integer
        ReadOnly Property MIDEVIOGroupSeq() As Integer
        ReadOnly Property MIDEVIOIntelliType() As Boolean
        ''' <summary>
        ''' MIDEVIOOptions and GetOptions both return an IOptionCollection; nothing in this
        ''' interface says whether they return the same collection.
        ''' </summary>
        ReadOnly Property MIDEVIOOptions() As IOptionCollection
        ReadOnly Property MIDEVIOPrintLineNo() As Integer
        ReadOnly Property MIDEVIOPrintLineSeq() As Integer
        ReadOnly Property MIDEVIOVisible() As Boolean
        ReadOnly Property ErrorMessage() As String
        ''' <summary>
        ''' The exclusion state is spread over four strings (excluded-by, formula, mask and type)
        ''' next to the IsExcluded Boolean.
        ''' </summary>
        ReadOnly Property ExcludedByString() As String
        ReadOnly Property ExclusionFormula() As String
        ReadOnly Property ExclusionMask() As String
        ReadOnly Property ExclusionType() As String
        ReadOnly Property Factor() As Integer
        ReadOnly Property FormulaName() As String
        ReadOnly Property FrontDescription() As String
        ReadOnly Property HasBeenSet() As Boolean
        ReadOnly Property HasDynamicLabel() As Boolean
        ReadOnly Property HelpFile() As String
        ReadOnly Property IsActive() As Boolean
        ReadOnly Property IsAMatchAttribute() As Boolean
        ReadOnly Property IsEnabled() As Boolean
        ReadOnly Property IsExcluded() As Boolean
        ReadOnly Property IsHidden() As Boolean
        ''' <summary>
        ''' Despite the Is prefix, IsHiddenByMaskType and IsHiddenByMask return String, not Boolean.
        ''' </summary>
        ReadOnly Property IsHiddenByMaskType() As String
        ReadOnly Property IsHiddenByMask() As String
        ReadOnly Property IsPublic() As Boolean
        ReadOnly Property IsRequired() As Boolean
        ReadOnly Property IsSkipped() As Boolean
        ReadOnly Property IsValid() As Boolean
        ReadOnly Property IsVisible() As Boolean

        ReadOnly Property LongDescription() As String
        ''' <summary>
        ''' MinValue and MaxValue are Doubles, the same type as ConvertedValue and as the Double
        ''' SetValue overloads.
        ''' </summary>
        ReadOnly Property MaxValue() As Double

        ReadOnly Property MCPrevValue() As String
        ''' <summary>
        ''' MCResult is typed by the MassChangeResultTypes enum, while MCPrevValue above is a plain
        ''' string.
        ''' </summary>
        ReadOnly Property MCResult() As EltaVex.QuickQuote.Attributer.MassChangeResultTypes
        ReadOnly Property MinValue() As Double
        ReadOnly Property Name() As String
        ''' <summary>
        ''' Operand uses the same OperatorTypes enum that SetValue takes as operatorType and that
        ''' IAttributeValue exposes as OperatorType.
        ''' </summary>
        ReadOnly Property Operand() As EltaVex.QuickQuote.Attributer.OperatorTypes
        ''' <summary>
        ''' ParentLineItem returns an ILineItem and ProductCatalog an ICatalog, so code holding only
        ''' an IAttribute can reach both.
        ''' </summary>
        ReadOnly Property ParentLineItem() As ILineItem
        ReadOnly Property PermitInheritance() As Boolean
        ReadOnly Property PickListID() As String
        ''' <summary>
        ''' PossibleValues is an IAttributeValueList, so its entries can be looked up by operator
        ''' through Find.
        ''' </summary>
        ReadOnly Property PossibleValues() As IAttributeValueList
        ReadOnly Property PrecedenceType() As EltaVex.QuickQuote.Attributer.PrecedenceTypes
        ReadOnly Property ProductCatalog() As Interfaces.CatalogManager.ICatalog

        ReadOnly Property ResponseStringValue() As String
        ''' <summary>
        ''' RuleDetails hands out a List(Of IRuleHeader), which callers can still add to or remove
        ''' from even though the property itself cannot be reassigned.
        ''' </summary>
        ReadOnly Property RuleDetails() As List(Of Interfaces.Model.IRuleHeader)
        ReadOnly Property ShortDescription() As String
        ReadOnly Property SuggestedValue() As String
        ''' <summary>
        ''' Each set-by value is given twice, as the MIDEVIOValueSetBy enum and as a string.
        ''' </summary>
        ReadOnly Property SuggestedValueSetBy() As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy
        ReadOnly Property SuggestedValueSetByString() As String


        ReadOnly Property TextLength() As Integer
        ReadOnly Property TitanVisible() As Boolean
        ReadOnly Property Value() As String
        ''' <summary>
        ''' ValueSetBy and ValueSetByString follow the same pairing of enum and string as the
        ''' suggested set-by members above.
        ''' </summary>
        ReadOnly Property ValueSetBy() As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy
        ReadOnly Property ValueSetByString() As String
        ReadOnly Property ValueSource() As String
        ReadOnly Property WasDisabled() As Boolean

#End Region

#Region "Functions and Subs"

        Function GetDynamicAttributeDescription() As String
        Function GetFactorDescription() As String
        Function GetResponseStringFragment() As String
        Function GetStandardValues() As Interfaces.Attributer.IStandardValueCollection
        ''' <summary>
        ''' The five GetTitanEnhanced functions take no arguments and each return one description
        ''' variant as a String: full, short, brief, tag and customer.
        ''' </summary>
        Function GetTitanEnhancedFullDescription() As String
        Function GetTitanEnhancedShortDescription() As String
        Function GetTitanEnhancedBriefDescription() As String
        Function GetTitanEnhancedTagDescription() As String
        Function GetTitanEnhancedCustomerDescription() As String
        Sub ClearPossibleValues()

        Function GetOptions() As IOptionCollection

        ''' <summary>
        ''' RefreshState takes three separate Boolean arguments, named for the response string
        ''' value, the flags and the attribute string value, so every call has to pass all three.
        ''' </summary>
        Overloads Sub RefreshState(refreshResponseStringValue As Boolean, refreshFlags As Boolean, refreshAttributeStringValue As Boolean)
        Sub RefreshTranslatableData()
        Sub Reset()

        ''' <summary>
        ''' The SetValue overloads form a ladder: value and source description only; then an
        ''' OperatorTypes operator; then a MIDEVIOValueSetBy source and a PrecedenceTypes
        ''' precedence; and finally a forceSet flag. Each step comes in Double, Integer and String
        ''' forms, giving twelve overloads. VB picks the overload from the argument type, so
        ''' SetValue(5, "x") binds to the Integer form and SetValue(5.0, "x") to the Double one.
        ''' </summary>
        Overloads Sub SetValue(value As Double, sourceDescription As String)
        Overloads Sub SetValue(value As Integer, sourceDescription As String)
        Overloads Sub SetValue(value As String, sourceDescription As String)

        Overloads Sub SetValue(value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, sourceDescription As String)
        Overloads Sub SetValue(value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, sourceDescription As String)
        Overloads Sub SetValue(value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, sourceDescription As String)

        Overloads Sub SetValue(value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String)
        Overloads Sub SetValue(value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String)
        Overloads Sub SetValue(value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String)

        ''' <summary>
        ''' forceSet appears only on the longest step, so a caller who needs it must also supply the
        ''' operator, set-by and precedence arguments.
        ''' </summary>
        Overloads Sub SetValue(value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String, forceSet As Boolean)
        Overloads Sub SetValue(value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String, forceSet As Boolean)
        Overloads Sub SetValue(value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String, forceSet As Boolean)

        ''' <summary>
        ''' UnSetValue has only a String form, needs the full operator, set-by and precedence
        ''' arguments, has no forceSet flag, and matches the signature of
        ''' IAttributeValueList.UnSetValue.
        ''' </summary>
        Overloads Sub UnSetValue(value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String)

#End Region

    End Interface

End Namespace
