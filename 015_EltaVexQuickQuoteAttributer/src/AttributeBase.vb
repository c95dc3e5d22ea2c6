Imports EltaVex.QuickQuote.AttributeDescriptionItems
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Friend MustInherit Class AttributeBase


    Implements IAttribute


#Region " Class Variables "
    ''' <summary>
    ''' Shared by all instances of every subclass. Each catch block in this class logs through it
    ''' and then rethrows, so logging never swallows an error.
    ''' </summary>
    Shared ReadOnly m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Source of SpecialRules, format and factor lookups, rule lists, dynamic labels and translated
    ''' strings. The copying constructor points the copy at the same catalog object.
    ''' </summary>
    Protected m_catalog As Interfaces.CatalogManager.ICatalog

    ''' <summary>
    ''' Owning line item. It supplies the operating mode (through Settings), the entity and generic
    ''' IDs, and the generic, and it receives AddDirtyAttribute whenever Reset runs. A copy gets the
    ''' new parent, not the old one.
    ''' </summary>
    Protected m_parent As LineItem

    'Current value
    Protected m_currentValue As AttributeValue = Nothing

    ''' <summary>
    ''' The previous value set.
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_previousValue As AttributeValue = Nothing

    ''' <summary>
    ''' Set by MIDEVIO using the attribute string or by the user in manual attribute entry.
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_attributeStringValue As String = String.Empty

    ''' <summary>
    ''' Catalog record for the attribute. Most read-only properties below pass straight through to
    ''' it with no null check, and the copying constructor shares the same record rather than
    ''' duplicating it.
    ''' </summary>
    Protected m_data As Interfaces.Model.IAttribute


    ''' <summary>
    ''' Cleared at the start of every CheckResStringPrecedence. When defaults may not be assigned,
    ''' it keeps the first Default-operator candidate so that DefaultValue can report it, but that
    ''' value is never made current there.
    ''' </summary>
    Protected m_defaultValue As AttributeValue = Nothing
    ''' <summary>
    ''' Set in the general constructor from the attribute name. While True, every call to the full
    ''' SetValue empties m_possibleValues first, so only the newest candidate survives.
    ''' </summary>
    Protected m_allowSingleValueOnly As Boolean = False

    'The 'suggested' value is the value that is suggested (to be set) to the user, it is NEVER used in processing
    Protected m_suggestedValue As String = String.Empty
    ''' <summary>
    ''' Source type and name of the suggested value; only SetSuggestedValue and the copying
    ''' constructor write them, and SuggestedValueSetBy and SuggestedValueSetByString read them
    ''' back.
    ''' </summary>
    Protected m_suggestedValueSourceType As MIDEVIOValueSetBy = MIDEVIOValueSetBy.None
    Protected m_suggestedValueSourceName As String = String.Empty
    ''' <summary>
    ''' Mask type and mask text reported by CheckIfExcludedByMask; ProcessAttribute empties both
    ''' before each evaluation, so they always describe the latest pass.
    ''' </summary>
    Protected m_exclMaskTypeCausingExclusion As String = String.Empty
    Protected m_exclMaskCausingExclusion As String = String.Empty
    ''' <summary>
    ''' True when the excluding mask type is "f" or "n", compared case-insensitively.
    ''' GetAttributeStringValue uses it together with IsRequired and CheckIfSkippable to decide
    ''' whether to suppress the attribute string.
    ''' </summary>
    Protected m_exclMaskTypeCausingExclusionIsFOrN As Boolean = False
    ''' <summary>
    ''' Reason text for the current exclusion: either the message from CheckIfExcluded or, for a
    ''' skipped attribute, the skip reason.
    ''' </summary>
    Protected m_excludedByString As String = String.Empty

    ''' <summary>
    ''' Recomputed by RefreshState through CheckIfValid, and forced to False by Reset when the value
    ''' is cleared.
    ''' </summary>
    Protected m_isValid As Boolean = False
    Protected m_isVisible As Boolean = False
    Protected m_isEnabled As Boolean = False
    ''' <summary>
    ''' Starts as True, so before the first ProcessAttribute the attribute counts as excluded:
    ''' CheckIfEnabled returns False, CheckIfValid returns True and CheckIfVisibleSpecific returns
    ''' False.
    ''' </summary>
    Protected m_isExcluded As Boolean = True
    Protected m_isHidden As Boolean = False
    ''' <summary>
    ''' Filled through the ByRef arguments of CheckIfHidden, or set to the skip reason when
    ''' ProcessAttribute skips the attribute.
    ''' </summary>
    Protected m_isHiddenByMaskType As String = String.Empty
    Protected m_isHiddenByMask As String = String.Empty
    ''' <summary>
    ''' Receives the ByRef message from CheckIfValid. That method leaves it untouched for inactive
    ''' or excluded attributes, so an older message can remain while IsValid reads True.
    ''' </summary>
    Protected m_errorMessage As String = String.Empty
    ''' <summary>
    ''' Cache filled on the first read of IsAMatchAttribute; the copying constructor copies it, but
    ''' the copy rescans on its own first read.
    ''' </summary>
    Protected m_isAMatchAttribute As Boolean = False
    ''' <summary>
    ''' Response string for the current value. RefreshState rebuilds it from GetResponseStringValue,
    ''' Reset empties it when the value is cleared, and both FormattedValue and ResponseStringValue
    ''' return it in the base class.
    ''' </summary>
    Protected m_respStrValue As String = String.Empty
    'Attribute can store a value, even though it isn't returned
    '(i.e. some modifiers need to depend on values outside the scope of the Ask sequence,
    '      e.g. the Slider On-[Stop|Head|Sill]-Flashing attributes)
    Protected m_isDisplayed As Boolean = True
    ''' <summary>
    ''' Print line number and sequence stay 0 unless the print rule returns numeric text or the
    ''' catalog record supplies them, depending on UseJAttrPrintData.
    ''' </summary>
    Protected m_printLineNumber As Integer = 0
    Protected m_printLineSequence As Integer = 0

    ''' <summary>
    ''' True when the attribute has had a value set via a Set... value or MIDEVIO (including attribute defaults).
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_hasBeenSet As Boolean = False

    ''' <summary>
    ''' Only SetWasDisabled sets it; TrySetValue clears it once the current value differs from the
    ''' previous one.
    ''' </summary>
    Protected m_wasDisabled As Boolean = False

    ''' <summary>
    ''' Set by ProcessAttribute. While True, GetTitanFullDescription, GetTitanShortDescription and
    ''' every GetTitanEnhanced... method return an empty string.
    ''' </summary>
    Protected m_isSkipped As Boolean = False
    ''' <summary>
    ''' First reason found by CheckIfSkippable; ProcessAttribute copies it into the excluded and
    ''' hidden reason strings. The copying constructor does not carry it over, so a copy starts with
    ''' it empty until ProcessAttribute runs.
    ''' </summary>
    Protected m_skippedByString As String = String.Empty

    ''' <summary>
    ''' Computed once in the general constructor from ValidEntities and the parent's entity ID;
    ''' nothing in this class recomputes it.
    ''' </summary>
    Protected m_isDisabledByEntity As Boolean
    ''' <summary>
    ''' Recomputed on every ProcessAttribute; CheckIfExcluded and CheckIfSkippable only read it, so
    ''' they reflect the last pass rather than evaluating the masks again.
    ''' </summary>
    Protected m_isExcludedByMask As Boolean
    ''' <summary>
    ''' Private translatable texts, filled by RefreshTranslatableData from either a translation ID
    ''' or the raw catalog text.
    ''' </summary>
    Dim m_description As String = String.Empty

    Dim m_frontDescription As String = String.Empty
    Dim m_backDescription As String = String.Empty
    Dim m_displayGroupName As String = String.Empty

    ''' <summary>
    ''' Texts returned by the GetTitanEnhanced... methods; nothing in this class writes them after
    ''' their initial empty value.
    ''' </summary>
    Protected m_fullDescription As String = String.Empty
    Protected m_shortDescription As String = String.Empty
    Protected m_briefDescription As String = String.Empty
    Protected m_tagDescription As String = String.Empty
    Protected m_customerDescription As String = String.Empty

    Private m_exclusionMasks As List(Of MaskTesting.MaskBase) = Nothing
    Private m_hiddenMasks As List(Of MaskTesting.MaskBase) = Nothing

    ''' <summary>
    ''' Mode-specific visibility taken from the catalog record in the general constructor: the
    ''' MIDEVIO flag in OrderEntry and PricingWorksheet, the Titan flag in every other mode. It
    ''' stays False when there is no record, and IsPublic, CheckIfEnabled and CheckIfVisible all
    ''' reject the attribute while it is False.
    ''' </summary>
    Protected m_isVisibleByOperatingMode As Boolean = False
    Protected m_canPickFirstValue As Boolean
    Protected m_canPickOnlyValue As Boolean
    ''' <summary>
    ''' Exposed to IAttribute callers through MCPrevValue; MassChangeResult goes out through
    ''' MCResult.
    ''' </summary>
    Friend Property MassChangePreviousValue As String = String.Empty
    Friend Property MassChangeResult As MassChangeResultTypes

    ''' <summary>
    ''' Public flag set by CheckAttribute. ProcessAttribute never resets it, and the copying
    ''' constructor does not copy it.
    ''' </summary>
    Public HasBeenChecked As Boolean = False


#End Region

#Region "Constructors"

    ''' <summary>
    ''' Use this constructor to copy an attribute.
    ''' </summary>
    ''' <param name="newParent"></param>
    ''' <param name="oldItem"></param>
    ''' <remarks></remarks>
    Protected Sub New(ByVal newParent As LineItem, ByVal oldItem As AttributeBase)
        ' The copy shares the catalog and the catalog record with the original; only the value
        ' objects and the possible-value list are rebuilt below.
        m_catalog = oldItem.m_catalog
        m_data = oldItem.m_data

        m_parent = newParent

        ' Each value that exists is passed through AttributeValue.Copy; a Nothing current,
        ' previous or default value stays Nothing in the copy.
        If oldItem.m_currentValue IsNot Nothing Then
            m_currentValue = oldItem.m_currentValue.Copy()
        End If
        If oldItem.m_previousValue IsNot Nothing Then
            m_previousValue = oldItem.m_previousValue.Copy()
        End If
        m_attributeStringValue = oldItem.m_attributeStringValue


        If oldItem.m_defaultValue IsNot Nothing Then
            m_defaultValue = oldItem.m_defaultValue.Copy()
        End If
        m_allowSingleValueOnly = oldItem.m_allowSingleValueOnly

        m_suggestedValue = oldItem.m_suggestedValue
        m_suggestedValueSourceName = oldItem.m_suggestedValueSourceName
        m_suggestedValueSourceType = oldItem.m_suggestedValueSourceType

        ' Flags and cached strings are copied as they stand, so the copy reports the same
        ' exclusion, visibility and validity without running ProcessAttribute again.
        m_exclMaskCausingExclusion = oldItem.m_exclMaskCausingExclusion
        m_exclMaskTypeCausingExclusion = oldItem.m_exclMaskTypeCausingExclusion
        m_exclMaskTypeCausingExclusionIsFOrN = oldItem.m_exclMaskTypeCausingExclusionIsFOrN
        m_isValid = oldItem.m_isValid
        m_isVisible = oldItem.m_isVisible
        m_isEnabled = oldItem.m_isEnabled
        m_isExcluded = oldItem.m_isExcluded
        m_isHidden = oldItem.m_isHidden
        m_isHiddenByMaskType = oldItem.m_isHiddenByMaskType
        m_isHiddenByMask = oldItem.m_isHiddenByMask
        m_errorMessage = oldItem.m_errorMessage
        m_isAMatchAttribute = oldItem.m_isAMatchAttribute
        m_respStrValue = oldItem.m_respStrValue
        m_isDisplayed = oldItem.m_isDisplayed
        m_printLineNumber = oldItem.m_printLineNumber
        m_printLineSequence = oldItem.m_printLineSequence
        m_hasBeenSet = oldItem.m_hasBeenSet
        m_wasDisabled = oldItem.m_wasDisabled
        m_isSkipped = oldItem.m_isSkipped
        m_description = oldItem.m_description
        m_frontDescription = oldItem.m_frontDescription
        m_backDescription = oldItem.m_backDescription
        m_displayGroupName = oldItem.m_displayGroupName

        ' Rule details are shared by reference; if the original never loaded them, the copy loads
        ' its own lazily through RuleDetails.
        m_ruleDetails = oldItem.m_ruleDetails
        If oldItem.m_exclusionMasks IsNot Nothing Then
            m_exclusionMasks = oldItem.m_exclusionMasks
        End If
        If oldItem.m_hiddenMasks IsNot Nothing Then
            m_hiddenMasks = oldItem.m_hiddenMasks
        End If

        ' The possible-value list is copied with the new attribute as its owner, just as the
        ' general constructor builds its list with New AttributeValueList(Me).
        If oldItem.m_possibleValues IsNot Nothing Then
            m_possibleValues = oldItem.m_possibleValues.Copy(Me)
        End If
        m_isDisabledByEntity = oldItem.m_isDisabledByEntity
        m_isExcludedByMask = oldItem.m_isExcludedByMask

        ' The default-assignment permission is copied, not recomputed from the new parent's
        ' operating mode or entity.
        m_canAssignDefault = oldItem.m_canAssignDefault

        ' The format and factor cache comes along with its flag, so the copy does not query the
        ' catalog again for them.
        m_formatAndFactorHaveBeenRetrieved = oldItem.m_formatAndFactorHaveBeenRetrieved
        m_factor = oldItem.m_factor
        m_format = oldItem.m_format
        m_isVisibleByOperatingMode = oldItem.m_isVisibleByOperatingMode
    End Sub

    Public Sub New(ByVal parent As LineItem, ByVal catalog As Interfaces.CatalogManager.ICatalog, data As Interfaces.Model.IAttribute)
        ' Fields are assigned first because every later step reads the parent, the catalog or the
        ' record.
        m_parent = parent
        m_catalog = catalog
        m_data = data


        ' The empty list must exist before anything else in the class reads or adds candidates.
        m_possibleValues = New AttributeValueList(Me)

        'Check if attribute is single value
        Dim attrName As String = Me.Name
        ' Whether the attribute keeps only one candidate is decided from its name alone.
        m_allowSingleValueOnly = AttributeFunctions.IsSingleValueAttribute(attrName)

        Dim results As String = String.Empty
        ' The visible rule writes into results. An empty result leaves the attribute displayed;
        ' otherwise m_isDisplayed is the negation of Can_Do applied to the list "no,false,0" and
        ' that result.
        Dim specialRules As ISpecialRules = m_catalog.SpecialRules
        If m_data IsNot Nothing Then
            specialRules.RunMidevioVisibleRule(m_parent.GenericItemID, attrName, m_parent.EntityID, String.Empty, results)
            ' Translated descriptions are loaded here, so GetDescription and the Titan description
            ' methods have text from the start.
            RefreshTranslatableData()
        End If

        If String.IsNullOrEmpty(results) Then
            m_isDisplayed = True
        Else
            m_isDisplayed = Not ComparisonFunctions.Can_Do("no,false,0", results)
        End If

        ' Entity validity is fixed at construction: the attribute is disabled when IsGenericValid
        ' rejects the parent's entity ID against ValidEntities.
        m_isDisabledByEntity = Not ComparisonFunctions.IsGenericValid(Me.ValidEntities, m_parent.EntityID)

        If m_data IsNot Nothing Then
            ' UseJAttrPrintData chooses the print position source: the print rule when False, the
            ' catalog record when True.
            Dim useJDataLineItem As Boolean = specialRules.UseJAttrPrintData
            If Not useJDataLineItem Then
                Dim lineNo As String = String.Empty
                Dim lineSeq As String = String.Empty
                specialRules.RunMidevioPrintRule(m_parent.GenericItemID, attrName, m_parent.EntityID, lineNo, lineSeq)
                ' Only text that IsNumeric accepts is converted. CInt rounds to the nearest even
                ' integer, so "2.5" gives 2 and "3.5" gives 4, and a number beyond Integer's range
                ' passes IsNumeric but makes CInt throw an OverflowException.
                If Not String.IsNullOrEmpty(lineNo) AndAlso IsNumeric(lineNo) Then
                    m_printLineNumber = CInt(lineNo)
                End If
                If Not String.IsNullOrEmpty(lineSeq) AndAlso IsNumeric(lineSeq) Then
                    m_printLineSequence = CInt(lineSeq)
                End If
            Else
                ' Record values are used as they stand, with no range check.
                m_printLineNumber = m_data.MidevioPrintLineNumber
                m_printLineSequence = m_data.MidevioPrintLineSequence
            End If

            ' OrderEntry and PricingWorksheet use the MIDEVIO visible flag. Every other mode uses
            ' the Titan flag.
            Select Case m_parent.Settings.OperatingMode
                ' Visibility source by mode; this mirrors the comment above and only runs when a
                ' catalog record exists.
                Case OperatingModes.OrderEntry, OperatingModes.PricingWorksheet
                    m_isVisibleByOperatingMode = m_data.MidevioVisible
                Case Else
                    m_isVisibleByOperatingMode = m_data.TitanVisible
            End Select
        End If

        ' Runs even without a catalog record: OrderEntry and PricingWorksheet may always assign
        ' defaults, EDI never may, and every other mode asks the parent's entity.
        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.OrderEntry, OperatingModes.PricingWorksheet
                m_canAssignDefault = True
            Case OperatingModes.EDI
                m_canAssignDefault = False
            Case Else
                'Titan
                m_canAssignDefault = m_parent.Entity.AssignDefault

        End Select


    End Sub

#End Region

#Region "Functions"


#Region "Get Functions"


    ''' <summary>
    ''' Starts from the constructor's name check and can be changed later through
    ''' SetAllowSingleValueOnly.
    ''' </summary>
    Public Overridable ReadOnly Property AllowSingleValueOnly As Boolean
        Get
            Return m_allowSingleValueOnly
        End Get
    End Property

    Public Overridable ReadOnly Property AttributeID As Integer Implements IAttribute.AttributeID
        Get
            Return m_data.ID
        End Get
    End Property

    Public Overridable ReadOnly Property AttributeStringDefault As String
        Get
            Return m_data.AttributeStringDefault
        End Get
    End Property

    Public Overridable ReadOnly Property AttributeStringLength As Integer Implements IAttribute.AttributeStringLength
        Get
            Return m_data.AttributeStringLength
        End Get
    End Property

    Protected Overridable Function AttributeStringLengthIsLimited() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns the cached string from the last RefreshState call that asked for it; reading it
    ''' never rebuilds the string.
    ''' </summary>
    Friend ReadOnly Property AttributeStringValue As String Implements IAttribute.AttributeStringValue
        Get
            Return m_attributeStringValue
        End Get
    End Property

    Public Overridable ReadOnly Property BackDescription As String Implements IAttribute.BackDescription
        Get
            Return m_backDescription
        End Get
    End Property

    Public ReadOnly Property ProductCatalog As Interfaces.CatalogManager.ICatalog Implements IAttribute.ProductCatalog
        Get
            Return m_catalog
        End Get
    End Property

    ''' <summary>
    ''' In the base class this is 0 for every attribute; it is overridable so a subclass can supply
    ''' a numeric value.
    ''' </summary>
    Public Overridable ReadOnly Property ConvertedValue As Double Implements IAttribute.ConvertedValue
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The same value object is exposed both as AttributeValue here and as IAttributeValue through
    ''' CurrentValueIAttributeValue.
    ''' </summary>
    Public ReadOnly Property CurrentValue As AttributeValue
        Get
            Return m_currentValue
        End Get
    End Property

    Private ReadOnly Property CurrentValueIAttributeValue As IAttributeValue Implements IAttribute.CurrentValue
        Get
            Return m_currentValue
        End Get
    End Property

    Protected ReadOnly Property Data As Interfaces.Model.IAttribute
        Get
            Return m_data
        End Get
    End Property

    ''' <summary>
    ''' Decided by operating mode in the general constructor; read through CanAssignDefault by
    ''' CheckResStringPrecedence and PickPossibleValue.
    ''' </summary>
    Protected m_canAssignDefault As Boolean

    Public Overridable ReadOnly Property DefinesStandardSize As Boolean Implements IAttribute.DefinesStandardSize
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Runs GetDescription on every read, so the alternate description rule is run again each time.
    ''' </summary>
    Private ReadOnly Property IAttribute_Description As String Implements IAttribute.Description
        Get
            Return GetDescription()
        End Get
    End Property

    Public Overridable ReadOnly Property DescriptionSequence As Integer
        Get
            Return m_data.DescriptionSequence
        End Get
    End Property

    ''' <summary>
    ''' Returns the translated group name from RefreshTranslatableData, while MIDEVIOGroupNo and
    ''' MIDEVIOGroupSeq read the record directly.
    ''' </summary>
    Public Overridable ReadOnly Property MIDEVIOGroupName As String Implements IAttribute.MIDEVIOGroupName
        Get
            Return m_displayGroupName
        End Get
    End Property

    Public Overridable ReadOnly Property MIDEVIOGroupNo As Integer Implements IAttribute.MIDEVIOGroupNo
        Get
            Return m_data.MidevioGroupNumber
        End Get
    End Property

    Public Overridable ReadOnly Property MIDEVIOGroupSeq As Integer Implements IAttribute.MIDEVIOGroupSeq
        Get
            Return m_data.MidevioGroupSequence
        End Get
    End Property

    ''' <summary>
    ''' Reflects the visible rule run in the constructor, not the record's MIDEVIO visible flag.
    ''' </summary>
    Public ReadOnly Property MidevioDisplay As Boolean Implements IAttribute.MidevioDisplay
        Get
            Return m_isDisplayed
        End Get
    End Property

    ''' <summary>
    ''' Raw record flag, read in every operating mode; the mode-dependent value used in processing
    ''' is m_isVisibleByOperatingMode.
    ''' </summary>
    Public Overridable ReadOnly Property MIDEVIOVisible As Boolean Implements IAttribute.MIDEVIOVisible
        Get
            Return m_data.MidevioVisible
        End Get
    End Property

    Public Overridable ReadOnly Property MIDEVIOIntelliType As Boolean Implements IAttribute.MIDEVIOIntelliType
        Get
            Return m_data.MidevioIntelliType
        End Get
    End Property

    Public ReadOnly Property ErrorMessage As String Implements IAttribute.ErrorMessage
        Get
            Return m_errorMessage
        End Get
    End Property

    Public ReadOnly Property ExcludedByString As String Implements IAttribute.ExcludedByString
        Get
            Return m_excludedByString
        End Get
    End Property

    Public Overridable ReadOnly Property ExclusionFormula As String Implements IAttribute.ExclusionFormula
        Get
            Return m_data.ExclusionFormula
        End Get
    End Property

    Public Overridable ReadOnly Property ExclusionMask As String Implements IAttribute.ExclusionMask
        Get
            Return m_data.ExclusionMask
        End Get
    End Property

    Public Overridable ReadOnly Property ExclusionType As String Implements IAttribute.ExclusionType
        Get
            Return m_data.ExclusionType
        End Get
    End Property

    ''' <summary>
    ''' One flag guards both Factor and Format, because a single GetFormatAndFactor call fills both
    ''' values.
    ''' </summary>
    Private m_formatAndFactorHaveBeenRetrieved As Boolean = False
    Private m_factor As Integer = 0

    ''' <summary>
    ''' Whichever of Factor or Format is read first triggers the lookup. For example, reading Format
    ''' first caches the factor too, so a later read of Factor makes no catalog call.
    ''' </summary>
    Public Overridable ReadOnly Property Factor As Integer Implements IAttribute.Factor
        Get
            If m_formatAndFactorHaveBeenRetrieved = False Then
                GetFormatAndFactor(m_factor, m_format)
                m_formatAndFactorHaveBeenRetrieved = True
            End If

            Return m_factor
        End Get
    End Property

    Protected m_format As String = String.Empty

    Public Overridable ReadOnly Property Format As String
        Get
            If m_formatAndFactorHaveBeenRetrieved = False Then
                GetFormatAndFactor(m_factor, m_format)
                m_formatAndFactorHaveBeenRetrieved = True
            End If

            Return m_format
        End Get
    End Property

    ''' <summary>
    ''' In the base class this equals ResponseStringValue. GetAttributeStringValue writes this
    ''' value, so a subclass that formats differently changes the attribute string.
    ''' </summary>
    Public Overridable ReadOnly Property FormattedValue As String Implements IAttribute.FormattedValue
        Get
            Return m_respStrValue
        End Get
    End Property

    Public Overridable ReadOnly Property FrontDescription As String Implements IAttribute.FrontDescription
        Get
            Return m_frontDescription
        End Get
    End Property

    Public ReadOnly Property HasBeenSet As Boolean Implements IAttribute.HasBeenSet
        Get
            Return m_hasBeenSet
        End Get
    End Property

    Public Overridable ReadOnly Property HasDynamicLabel As Boolean Implements IAttribute.HasDynamicLabel
        Get
            Return m_data.MidevioHasDynamicLabel
        End Get
    End Property

    Public Overridable ReadOnly Property HelpFile As String Implements IAttribute.HelpFile
        Get
            Return m_data.MidevioHelpFile
        End Get
    End Property

    Public Overridable ReadOnly Property HiddenMask As String
        Get
            Return m_data.HiddenMask
        End Get
    End Property

    Public Overridable ReadOnly Property HiddenType As String
        Get
            Return m_data.HiddenType
        End Get
    End Property


    ''' <summary>
    ''' No option collection in the base class; IAttribute.MIDEVIOOptions returns Nothing unless a
    ''' subclass overrides it.
    ''' </summary>
    Protected Overridable ReadOnly Property IOptions As Interfaces.Attributer.IOptionCollection Implements IAttribute.MIDEVIOOptions
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IAttribute_PossibleValues As Interfaces.Attributer.IAttributeValueList Implements IAttribute.PossibleValues
        Get
            Return m_possibleValues
        End Get
    End Property

    Public Overridable ReadOnly Property IsActive As Boolean Implements IAttribute.IsActive
        Get
            Return m_data.Active
        End Get
    End Property

    ''' <summary>
    ''' Matches the attribute name against the generic's match attributes, ignoring case, so "Width"
    ''' matches "WIDTH". Because a Static local in an instance member belongs to each instance, the
    ''' scan runs once per attribute object, and later reads return the cached answer even if the
    ''' match list changes. Any error is logged and rethrown.
    ''' </summary>
    Public Overridable ReadOnly Property IsAMatchAttribute As Boolean Implements IAttribute.IsAMatchAttribute
        Get
            Try
                Static matchAttributeChecked As Boolean = False

                If matchAttributeChecked = False Then
                    m_isAMatchAttribute = False
                    For Each matchAttr As String In m_parent.Generic.MatchAttributes
                        If String.Equals(Me.Name, matchAttr, StringComparison.OrdinalIgnoreCase) Then
                            m_isAMatchAttribute = True
                            Exit For
                        End If
                    Next

                    matchAttributeChecked = True
                End If


                Return m_isAMatchAttribute
            Catch ex As Exception
                m_logger.ErrorException("An unexpected error occurred when determining if the attribute is a match attribute.", ex)
                Throw
            End Try

        End Get
    End Property

    Public ReadOnly Property IsEnabled As Boolean Implements IAttribute.IsEnabled
        Get
            Return m_isEnabled
        End Get
    End Property

    Public ReadOnly Property IsExcluded As Boolean Implements IAttribute.IsExcluded
        Get
            Return m_isExcluded
        End Get
    End Property

    Public ReadOnly Property IsHidden As Boolean Implements IAttribute.IsHidden
        Get
            Return m_isHidden
        End Get
    End Property

    ''' <summary>
    ''' Public means active, visible for the operating mode, and in a group with a positive number;
    ''' for example, group number 0 or -1 makes it not public.
    ''' </summary>
    Public Overridable ReadOnly Property IsPublic As Boolean Implements IAttribute.IsPublic
        Get
            If m_data.Active = False Then Return False

            If m_isVisibleByOperatingMode = False Then Return False

            If m_data.MidevioGroupNumber <= 0 Then Return False ' Not in any group.

            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsRequired As Boolean Implements IAttribute.IsRequired
        Get
            Return m_data.Required
        End Get
    End Property

    Public Overridable ReadOnly Property IsSkipped As Boolean Implements IAttribute.IsSkipped
        Get
            Return m_isSkipped
        End Get
    End Property

    Public ReadOnly Property IsValid As Boolean Implements IAttribute.IsValid
        Get
            Return m_isValid
        End Get
    End Property

    Public ReadOnly Property IsVisible As Boolean Implements IAttribute.IsVisible
        Get
            Return m_isVisible
        End Get
    End Property

    ''' <summary>
    ''' Delegates to GetLongDescription, which returns an empty string unless overridden.
    ''' </summary>
    Private ReadOnly Property LongDescription As String Implements IAttribute.LongDescription
        Get
            Return GetLongDescription()
        End Get
    End Property

    Private ReadOnly Property MCPrevValue As String Implements IAttribute.MCPrevValue
        Get
            Return Me.MassChangePreviousValue
        End Get
    End Property

    Private ReadOnly Property MCResult As MassChangeResultTypes Implements IAttribute.MCResult
        Get
            Return Me.MassChangeResult
        End Get
    End Property

    Public Overridable ReadOnly Property MaxValue As Double Implements IAttribute.MaxValue
        Get
            Return m_data.MaximumValue
        End Get
    End Property

    Public Overridable ReadOnly Property MinValue As Double Implements IAttribute.MinValue
        Get
            Return m_data.MinimumValue
        End Get
    End Property

    ''' <summary>
    ''' Many members use the name: single-value detection, rules, match attributes, format lookup,
    ''' dynamic labels and the MIDEVIO attribute lookup in SetValue.
    ''' </summary>
    Public Overridable ReadOnly Property Name As String Implements IAttribute.Name
        Get
            Return m_data.Name
        End Get
    End Property

    ''' <summary>
    ''' Unknown when there is no current value; otherwise the current value's operator.
    ''' </summary>
    Public Overridable ReadOnly Property Operand As OperatorTypes Implements IAttribute.Operand
        Get
            If m_currentValue Is Nothing Then Return OperatorTypes.Unknown

            Return Me.m_currentValue.OperatorType
        End Get
    End Property

    ''' <summary>
    ''' Subclasses must provide the type information, TrySetValueSpecific, which decides whether a
    ''' value is accepted (TrySetValue refreshes state only when it returns True), and Copy.
    ''' </summary>
    Public MustOverride ReadOnly Property AttributeType As String Implements IAttribute.AttributeType
    Public MustOverride ReadOnly Property AttributeTypeValue As AttributeTypeValues Implements IAttribute.AttributeTypeValue
    Public MustOverride Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
    Public MustOverride Function Copy(newParent As LineItem) As AttributeBase

    ''' <summary>
    ''' No options in the base class.
    ''' </summary>
    Public Overridable ReadOnly Property Options As MIDEVIOOptions
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The entity decides whether GetAttributeStringValue pads short strings on the left with '#'.
    ''' </summary>
    Protected Overridable ReadOnly Property PadAttributeString As Boolean
        Get
            Return m_parent.Entity.PadAttributeString
        End Get
    End Property

    Public ReadOnly Property ParentLineItem As LineItem
        Get
            Return m_parent
        End Get
    End Property

    Private ReadOnly Property IAttribute_ParentLineItem As ILineItem Implements IAttribute.ParentLineItem
        Get
            Return m_parent
        End Get
    End Property

    Public Overridable ReadOnly Property PermitInheritance As Boolean Implements IAttribute.PermitInheritance
        Get
            Return m_data.MidevioPermitAttributeInheritance
        End Get
    End Property

    Public Overridable ReadOnly Property PermitPickListDefault As Boolean
        Get
            Return m_data.MidevioPermitPickListDefault
        End Get
    End Property

    Public Overridable ReadOnly Property PickFormula As String
        Get
            Return m_data.PickFormula
        End Get
    End Property

    ''' <summary>
    ''' Empty in the base class; PopulateOptions starts from this value and compares it with the
    ''' pick formula's result.
    ''' </summary>
    Public Overridable ReadOnly Property PickListID As String Implements IAttribute.PickListID
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Candidate values from every source. SetValue adds them, CheckResStringPrecedence chooses
    ''' among them, and ResetSkippedAttribute or ClearPossibleValues empty them; the general
    ''' constructor always creates the list.
    ''' </summary>
    Protected m_possibleValues As AttributeValueList = Nothing
    Public ReadOnly Property PossibleValues As AttributeValueList
        Get
            Return m_possibleValues
        End Get
    End Property

    ''' <summary>
    ''' Unknown when there is no current value, so PickPossibleValue_CanAcceptUserSetValue returns
    ''' False in that case.
    ''' </summary>
    Public Overridable ReadOnly Property PrecedenceType As PrecedenceTypes Implements IAttribute.PrecedenceType
        Get
            If m_currentValue Is Nothing Then
                Return PrecedenceTypes.Unknown
            Else
                Return Me.m_currentValue.PrecedenceType
            End If
        End Get
    End Property

    Public ReadOnly Property PreviousValue As AttributeValue
        Get
            Return m_previousValue
        End Get
    End Property

    ''' <summary>
    ''' Print position taken from the print rule or the catalog record in the constructor.
    ''' </summary>
    Public ReadOnly Property MIDEVIOPrintLineNo As Integer Implements IAttribute.MIDEVIOPrintLineNo
        Get
            Return m_printLineNumber
        End Get
    End Property

    Public ReadOnly Property MIDEVIOPrintLineSeq As Integer Implements IAttribute.MIDEVIOPrintLineSeq
        Get
            Return m_printLineSequence
        End Get
    End Property

    Public ReadOnly Property ResponseStringValue As String Implements IAttribute.ResponseStringValue
        Get
            Return m_respStrValue
        End Get
    End Property

    ''' <summary>
    ''' Loaded on first access. A missing rule code produces an empty list rather than Nothing, so
    ''' the catalog is asked only once even when there are no rules.
    ''' </summary>
    Dim m_ruleDetails As List(Of Interfaces.Model.IRuleHeader) = Nothing
    Protected ReadOnly Property RuleDetails As List(Of Interfaces.Model.IRuleHeader) Implements IAttribute.RuleDetails
        Get
            If m_ruleDetails Is Nothing Then
                m_ruleDetails = GetRuleDetails()
            End If

            Return m_ruleDetails
        End Get
    End Property

    ''' <summary>
    ''' Empty in the base class.
    ''' </summary>
    Public Overridable ReadOnly Property FormulaName As String Implements IAttribute.FormulaName
        Get
            Return String.Empty
        End Get
    End Property

    Private ReadOnly Property IAttribute_ShortDescription As String Implements IAttribute.ShortDescription
        Get
            Return GetShortDescription()
        End Get
    End Property

    Public ReadOnly Property SuggestedValue As String Implements IAttribute.SuggestedValue
        Get
            Return m_suggestedValue
        End Get
    End Property

    Public ReadOnly Property SuggestedValueSetBy As MIDEVIOValueSetBy Implements IAttribute.SuggestedValueSetBy
        Get
            Return m_suggestedValueSourceType
        End Get
    End Property

    Public ReadOnly Property SuggestedValueSetByString As String Implements IAttribute.SuggestedValueSetByString
        Get
            Return m_suggestedValueSourceName
        End Get
    End Property

    Public Overridable ReadOnly Property TextLength As Integer Implements IAttribute.TextLength
        Get
            Return m_data.TextLength
        End Get
    End Property

    Public Overridable ReadOnly Property ValidationFormula As String
        Get
            Return m_data.ValidationFormula
        End Get
    End Property

    Public Overridable ReadOnly Property ValidEntities As String
        Get
            Return m_data.ValidEntities
        End Get
    End Property

    Public Overridable ReadOnly Property ValidGenerics As String
        Get
            Return m_data.ValidGenerics
        End Get
    End Property

    ''' <summary>
    ''' Empty string when no value is set, so callers never receive Nothing here.
    ''' </summary>
    Public Overridable ReadOnly Property Value As String Implements IAttribute.Value
        Get
            If m_currentValue Is Nothing Then Return String.Empty

            Return m_currentValue.Value
        End Get
    End Property

    ''' <summary>
    ''' None when no value is set.
    ''' </summary>
    Public ReadOnly Property ValueSetBy As MIDEVIOValueSetBy Implements IAttribute.ValueSetBy
        Get
            If m_currentValue Is Nothing Then Return MIDEVIOValueSetBy.None

            Return m_currentValue.ValueSetByType
        End Get
    End Property

    ''' <summary>
    ''' In OrderEntry and PricingWorksheet the text is a full diagnostic string; other modes only
    ''' show a rule's source description.
    ''' </summary>
    Private ReadOnly Property IAttribute_ValueSetByString As String Implements IAttribute.ValueSetByString
        Get
            Return GetValueSetByString()
        End Get
    End Property

    ''' <summary>
    ''' Empty string when no value is set.
    ''' </summary>
    Public ReadOnly Property ValueSource As String Implements IAttribute.ValueSource
        Get
            If m_currentValue Is Nothing Then Return String.Empty
            Return m_currentValue.SourceDescription
        End Get
    End Property

    Public ReadOnly Property WasDisabled As Boolean Implements IAttribute.WasDisabled
        Get
            Return m_wasDisabled
        End Get
    End Property
#End Region

#Region "Set Functions"

    ''' <summary>
    ''' Unlike the protected setters below, this one is public; it changes only how future SetValue
    ''' calls treat the list, not the candidates already stored.
    ''' </summary>
    Public Sub SetAllowSingleValueOnly(ByVal value As Boolean)
        m_allowSingleValueOnly = value
    End Sub

    ''' <summary>
    ''' These protected setters assign only their field. None calls RefreshState, so a caller that
    ''' changes the value must refresh the response string and flags itself; SetCurrentValue, for
    ''' example, leaves m_respStrValue describing the old value.
    ''' </summary>
    Protected Sub SetCurrentValue(ByVal value As AttributeValue)
        m_currentValue = value
    End Sub

    Protected Sub SetErrorMessage(ByVal value As String)
        m_errorMessage = value
    End Sub

    ''' <summary>
    ''' m_hasBeenSet is read by GetAttributeStringValue, GetResponseStringValue, both
    ''' AttributeContributesTo... methods and CheckIfVisibleSpecific.
    ''' </summary>
    Protected Sub SetHasBeenSet(ByVal value As Boolean)
        m_hasBeenSet = value
    End Sub

    Protected Sub SetIsEnabled(ByVal value As Boolean)
        m_isEnabled = value
    End Sub

    Protected Sub SetIsValid(ByVal value As Boolean)
        m_isValid = value
    End Sub

    Protected Sub SetIsVisible(ByVal value As Boolean)
        m_isVisible = value
    End Sub

    Protected Sub SetPreviousValue(ByVal value As AttributeValue)
        m_previousValue = value
    End Sub

    Protected Sub SetResponseStringValue(ByVal value As String)
        m_respStrValue = value
    End Sub

    Protected Sub SetWasDisabled(ByVal value As Boolean)
        m_wasDisabled = value
    End Sub

#End Region

    ''' <summary>
    ''' Expects m_currentValue to be present whenever m_hasBeenSet is True. A SetAss value on an
    ''' excluded attribute is left out, while any other set value contributes even when excluded.
    ''' </summary>
    Protected Function AttributeContributesToLongDescription() As Boolean
        If m_hasBeenSet = False Then Return False

        'Check if the AttributeValue is being set by MIDEVIO and the attribute is being excluded
        If m_currentValue.ValueSetByType = MIDEVIOValueSetBy.SetAss AndAlso m_isExcluded = True Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A padded attribute string starts with '#'. For example, value "12" with a string length of 5
    ''' and padding on becomes "###12", so the attribute is left out of the short description.
    ''' </summary>
    Protected Function AttributeContributesToShortDescription() As Boolean
        If Not m_hasBeenSet Then Return False

        If m_isExcluded Then Return False

        If m_attributeStringValue.StartsWith("#", StringComparison.Ordinal) Then Return False

        Return True
    End Function

#Region "Check Functions"

    ''' <summary>
    ''' SetDef and SetAss values are still stored by SetValue as candidates, but they are only made
    ''' current through forceSet, the multi-pick setting, or CheckResStringPrecedence, which calls
    ''' TrySetValue directly without this check.
    ''' </summary>
    Protected Overridable Function CanSetValue(ByVal value As AttributeValue) As Boolean
        If value Is Nothing Then Return False

        'Only allow certain types of values to be set as the CurrentValue
        If value.ValueSetByType = MIDEVIOValueSetBy.SetDef OrElse value.ValueSetByType = MIDEVIOValueSetBy.SetAss Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Full processing with rules; the flag is set before processing, so it stays True even if
    ''' ProcessAttribute throws.
    ''' </summary>
    Public Overridable Sub CheckAttribute()
        Me.HasBeenChecked = True
        ProcessAttribute(True)
    End Sub

    '! CheckIfEnabled -> IsAttributeEnabled
    ''' <summary>
    ''' Determines if the attribute is enabled
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function CheckIfEnabled() As Boolean
        'Check if attribute is active
        If IsActive = False Then Return False

        'Check if attribute is visible for this processing mode
        If m_isVisibleByOperatingMode = False Then Return False

        'Check if this attribute (inherently or physically) excluded
        If m_isExcluded = True Then Return False

        'Check the specifics
        If CheckIfEnabledSpecific() = False Then Return False

        'Check special rules
        If m_parent.Settings.OperatingMode = OperatingModes.OrderEntry OrElse m_parent.Settings.OperatingMode = OperatingModes.PricingWorksheet Then
            ' Special-rule disabling is checked only in OrderEntry and PricingWorksheet.
            If m_catalog.SpecialRules.AttributeIsDisabled(Me) Then Return False
        End If

        'Check attribute operator
        If m_currentValue IsNot Nothing Then
            ' Only a Must current value needs the extra special-rule approval; Prefer and Default
            ' values, or no value at all, skip it.
            If m_currentValue.OperatorType = OperatorTypes.MustOperator Then
                If m_catalog.SpecialRules.AttributeIsEnabled(Me) = False Then
                    Return False
                End If
            End If
        End If

        'Everything checked out
        Return True
    End Function

    ''' <summary>
    ''' Base hook that accepts; subclasses add their own enabling conditions.
    ''' </summary>
    Protected Overridable Function CheckIfEnabledSpecific() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Convenience overload whose reason text is discarded.
    ''' </summary>
    Public Function CheckIfExcluded() As Boolean
        Return CheckIfExcluded(Nothing)
    End Function

    ''' <summary>
    ''' Checks run in a fixed order: entity, then the mask result from the last ProcessAttribute,
    ''' then CheckIfExcludedSpecific. Only the first cause found sets the message, and when none
    ''' applies the message is whatever the specific check writes.
    ''' </summary>
    Public Overridable Function CheckIfExcluded(ByRef excludedByMessage As String) As Boolean
        Dim excluded As Boolean = False

        'Check if the generic is invalid for the entity setup
        If Me.IsDisabledByEntity Then
            excluded = True
            excludedByMessage = String.Format("Entity={0}  Valid Entities={1}", m_parent.EntityID, Me.ValidEntities)
        Else
            If m_isExcludedByMask Then
                excluded = True
                excludedByMessage = m_exclMaskCausingExclusion

            Else
                excluded = CheckIfExcludedSpecific(excludedByMessage)

            End If
        End If

        Return excluded
    End Function

    ''' <summary>
    ''' Clears both outputs before the catalog record evaluates its masks against the parent line
    ''' item.
    ''' </summary>
    Public Overridable Function CheckIfExcludedByMask(ByRef maskTypeCausingExclusion As String, ByRef maskCausingExclusion As String) As Boolean
        maskTypeCausingExclusion = String.Empty
        maskCausingExclusion = String.Empty

        Return m_data.CheckIfExcluded(m_parent, maskTypeCausingExclusion, maskCausingExclusion)
    End Function

    ''' <summary>
    ''' The base class never excludes on its own terms and reports an empty reason.
    ''' </summary>
    Protected Overridable Function CheckIfExcludedSpecific(ByRef reason As String) As Boolean

        reason = String.Empty

        Return False
    End Function

    ''' <summary>
    ''' Hidden state comes entirely from the catalog record's masks evaluated against the parent.
    ''' </summary>
    Protected Overridable Function CheckIfHidden(ByRef hiddenByMaskType As String, ByRef hiddenByMask As String) As Boolean
        'Check if the attribute is hidden
        Return m_data.CheckIfHidden(m_parent, hiddenByMaskType, hiddenByMask)
    End Function

    ''' <summary>
    ''' Checks if the attribute contains a value that can be skipped
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Only returns True if it contains an internal value.</remarks>
    Protected Overridable Function CheckIfSkippable() As Boolean
        ' Overload that discards the reason.
        Return CheckIfSkippable(Nothing)
    End Function

    ''' <summary>
    ''' Checks if the attribute contains a value that can be skipped
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function CheckIfSkippable(ByRef skipReason As String) As Boolean

        ' Each check runs only while nothing has been found yet, so skipReason holds the first
        ' cause in the order inactive, entity, mask, specific. If nothing applies, the reason is
        ' whatever CheckIfSkippableSpecific writes, which is empty in the base class.
        Dim skip As Boolean = False

        'Only checking local information
        If skip = False AndAlso Me.IsActive = False Then
            skip = True
            skipReason = "Not active"
        End If

        If skip = False AndAlso Me.IsDisabledByEntity Then
            skip = True
            skipReason = "Disabled by entity"
        End If

        If skip = False AndAlso m_isExcludedByMask Then
            skip = True
            skipReason = String.Format("Excluded by mask: {0}", m_exclMaskCausingExclusion)
        End If

        If skip = False Then
            skip = CheckIfSkippableSpecific(skipReason)
        End If

        Return skip
    End Function

    ''' <summary>
    ''' The base class skips nothing and clears the reason.
    ''' </summary>
    Protected Overridable Function CheckIfSkippableSpecific(ByRef skipReason As String) As Boolean

        skipReason = String.Empty

        Return False
    End Function

    ''' <summary>
    ''' Overload that discards the error message.
    ''' </summary>
    Public Function CheckIfValid() As Boolean
        Return CheckIfValid(Nothing)
    End Function

    ''' <summary>
    ''' Inactive and excluded attributes count as valid without calling the specific check, and in
    ''' those cases errorMessage is not written.
    ''' </summary>
    Public Function CheckIfValid(ByRef errorMessage As String) As Boolean
        If Not Me.IsActive Then
            Return True
        End If

        If m_isExcluded Then
            'Excluded attributes are always valid
            Return True
        End If

        Return CheckIfValidSpecific(errorMessage)

    End Function

    ''' <summary>
    ''' The base class accepts every value; subclasses validate their own value types.
    ''' </summary>
    Protected Overridable Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
        Return True
    End Function

    Public Overridable Function CheckIfVisible() As Boolean

        ' Used to set isVisible.

        If Me.IsActive = False Then Return False

        ' An attribute that is not visible for the operating mode is hidden. In OrderEntry and
        ' PricingWorksheet, an attribute in group 0 is also hidden even if its mode flag is set.
        If Not m_isVisibleByOperatingMode OrElse
            (
                (m_parent.Settings.OperatingMode = OperatingModes.OrderEntry OrElse m_parent.Settings.OperatingMode = OperatingModes.PricingWorksheet) AndAlso
                Me.MIDEVIOGroupNo = 0
            ) Then Return False

        ' The hidden flag comes from CheckIfHidden during the last ProcessAttribute, or is True
        ' when the attribute was skipped.
        If m_isHidden Then Return False

        Return CheckIfVisibleSpecific()
    End Function

    Protected Overridable Function CheckIfVisibleSpecific() As Boolean
        ' An attribute that is disabled but already set stays visible; one that is disabled and
        ' was never set is hidden. Exclusion hides it in both cases.
        If Me.IsEnabled = False AndAlso Me.HasBeenSet = False Then Return False

        If m_isExcluded Then Return False

        Return True
    End Function

#End Region


    ''' <summary>
    ''' Hook that lets a subclass change the precedence used when a candidate is re-added; the base
    ''' leaves GeneralOrderModifier unchanged.
    ''' </summary>
    Protected Overridable Sub CheckResStringPrecedence_AlterItemValuePrecedence(ByVal itemValue As AttributeValue, ByRef precedence As PrecedenceTypes)

    End Sub

    ''' <summary>
    ''' Hook that lets a subclass request removal of a candidate; the base keeps it.
    ''' </summary>
    Protected Overridable Function CheckResStringPrecedence_ShouldRemoveItemValue(ByVal itemValue As AttributeValue) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Hook for OrderEntry and PricingWorksheet that lets a subclass ask for an invalid current
    ''' value to be cleared.
    ''' </summary>
    Protected Overridable Function CheckResStringPrecedence_ShouldResetInvalidCurrentValue() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' When both texts parse as numbers they are compared with CompareNumbers at a tolerance of
    ''' 0.0001, so "2" and "2.0" can match; otherwise the comparison is case-insensitive text, so
    ''' "abc" matches "ABC".
    ''' </summary>
    Protected Overridable Function CheckResStringPrecedence_PossibleValuesAreEqual(ByVal value1 As String, ByVal value2 As String) As Boolean
        Dim decValue1 As Double = 0
        Dim decValue2 As Double = 0

        If ConversionFunctions.TryConvertValueToDecimalValue(value1, decValue1) AndAlso ConversionFunctions.TryConvertValueToDecimalValue(value2, decValue2) Then
            Return ComparisonFunctions.CompareNumbers(decValue1, ComparisonFunctions.OperTypes.OpEqual, decValue2, 0.0001)
        Else
            Return String.Equals(value1, value2, StringComparison.OrdinalIgnoreCase)
        End If
    End Function

    Protected Overridable Sub CheckResStringPrecedence_ResurrectItemPrecedenceValues(ByVal itemValue As AttributeValue)

        'Step 1: Are we attempting to remove an entry for a possible value that's no longer going to be viable, because it previously had a higher priority?
        '        Generally moots this out; we'll deal w/ this later.
        Dim isPrecValItemChecked As Boolean = False
        ' Scans from the end, looking for a candidate with the same operator, a lower precedence
        ' enum value and the same value. Values are equal as case-insensitive text or as exactly
        ' equal numbers, with no tolerance here.
        For ctr As Integer = m_possibleValues.Count - 1 To 0 Step -1
            Dim possVal As AttributeValue = m_possibleValues.Item(ctr)
            If possVal.OperatorType = itemValue.OperatorType AndAlso
                possVal.PrecedenceType < itemValue.PrecedenceType Then
                Dim possValNumeric As Double = 0
                Dim itemValueNumeric As Double = 0
                If String.Equals(possVal.Value, itemValue.Value, StringComparison.OrdinalIgnoreCase) Then
                    isPrecValItemChecked = True
                    Exit For

                ElseIf ConversionFunctions.TryConvertValueToDecimalValue(possVal.Value, possValNumeric) AndAlso
                    ConversionFunctions.TryConvertValueToDecimalValue(itemValue.Value, itemValueNumeric) AndAlso
                    possValNumeric = itemValueNumeric Then
                    isPrecValItemChecked = True
                    Exit For

                End If
            End If
        Next

        If Not isPrecValItemChecked Then
            'Step 2: Are we dealing with a value that's re-applied the AttributeDefault or DatabaseDefault, 
            '        which shouldn't be there in the first place?  These, we should uniform get rid of.
            '        Look for both low (i.e. unset state) and high default state (basically, a software-set no entry state)
            Dim attrDefaultFound As AttributeValue = m_possibleValues.Find(PrecedenceTypes.AttributeDefault, MIDEVIOValueSetBy.SetDef)
            ' Each Find asks for a precedence together with a set-by type, so a default recorded
            ' by another source is not counted.
            Dim dbDefaultFound__Low As AttributeValue = m_possibleValues.Find(PrecedenceTypes.DatabaseDefault, MIDEVIOValueSetBy.Rule)
            Dim dbDefaultFound__High As AttributeValue = m_possibleValues.Find(PrecedenceTypes.DatabaseDefault__High, MIDEVIOValueSetBy.Rule)
            ' These branches apply only when exactly two candidates exist. For example, with just
            ' an AttributeDefault "5" and a SetDef item "5.0", the numeric comparison matches and
            ' the item is removed.
            If (itemValue.ValueSetByType = MIDEVIOValueSetBy.SetDef OrElse itemValue.ValueSetByType = MIDEVIOValueSetBy.Inheritance) AndAlso
                    m_possibleValues.Count = 2 AndAlso
                    attrDefaultFound IsNot Nothing AndAlso
                    CheckResStringPrecedence_PossibleValuesAreEqual(attrDefaultFound.Value, itemValue.Value) Then
                isPrecValItemChecked = True
            ElseIf itemValue.ValueSetByType = MIDEVIOValueSetBy.Rule AndAlso
                    m_possibleValues.Count = 2 AndAlso
                    dbDefaultFound__Low IsNot Nothing AndAlso
                    CheckResStringPrecedence_PossibleValuesAreEqual(dbDefaultFound__Low.Value, itemValue.Value) Then
                isPrecValItemChecked = True
            ElseIf itemValue.ValueSetByType = MIDEVIOValueSetBy.Rule AndAlso
                    m_possibleValues.Count = 2 AndAlso
                    dbDefaultFound__High IsNot Nothing AndAlso
                    CheckResStringPrecedence_PossibleValuesAreEqual(dbDefaultFound__High.Value, itemValue.Value) Then
                isPrecValItemChecked = True
            End If
        End If
        ' The subclass gets a last chance to mark the item for removal.
        If Not isPrecValItemChecked Then
            isPrecValItemChecked = CheckResStringPrecedence_ShouldRemoveItemValue(itemValue)
        End If

        ' The item is dropped from the candidates; clearing the local variable then keeps the
        ' catch-all below from re-adding it.
        If isPrecValItemChecked Then
            'Step 3: The value is something that we know ...that we don't need around checking.  Get rid of it entirely.
            m_possibleValues.Remove(itemValue)
            itemValue = Nothing
        End If

        ' The ForceRetainMultiPickAttribValForExistingItem setting is read through
        ' Convert.ToString(String) and Convert.ToBoolean, so a missing key reads as False, while
        ' text that is not a Boolean throws a FormatException.
        If itemValue IsNot Nothing Then
            If Not Convert.ToBoolean(Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("ForceRetainMultiPickAttribValForExistingItem"))) OrElse
                Me.AttributeTypeValue <> AttributeTypeValues.PickList_MultipleValues Then
                'Step 99: These are catchall sections
                m_possibleValues.Remove(itemValue)

                ' Outside the retained multi-pick case, the item is removed and stored again with
                ' the same value, operator, set-by type and source, but at GeneralOrderModifier
                ' precedence unless the hook changes it.
                Dim precType As PrecedenceTypes = PrecedenceTypes.GeneralOrderModifier
                CheckResStringPrecedence_AlterItemValuePrecedence(itemValue, precType)
                m_possibleValues.SetValue(itemValue.Value, itemValue.OperatorType, itemValue.ValueSetByType, precType, itemValue.SourceDescription)
            End If

        End If

    End Sub

    Protected Overridable Sub CheckResStringPrecedence()

        'StandardMode() and TitanMode()


        Reset(False)

        ' The value is not cleared here: Reset(False) has saved it as the previous value and
        ' refreshed enabled and visible, and the stored default is forgotten before the candidates
        ' are scanned again.
        m_defaultValue = Nothing

        'Step 1: Can we use that, if possible?
        Dim answerRequired As AttributeValue = m_possibleValues.Find(OperatorTypes.PreferOperator, PrecedenceTypes.ResponseString)
        If answerRequired IsNot Nothing Then
            CheckResStringPrecedence_ResurrectItemPrecedenceValues(answerRequired)
        End If

        'Step 1.5: If we're working with a subline item, then a) see if the values are limited to a single entry,
        '          or ...see if there's an Attribute Default that's specified for a subline item, b) see if that's plausible
        If m_parent.IsMullSublineItem Then
            ' For subline items, the loop keeps the first candidate of each kind; each candidate
            ' fills at most one slot, because the ElseIf chain stops at the first kind that
            ' matches.
            Dim foundPrecedValue As AttributeValue = Nothing
            Dim foundSuggestedValue As AttributeValue = Nothing
            Dim foundBookCodeValue As AttributeValue = Nothing
            Dim foundBookCodeValueParent As AttributeValue = Nothing
            Dim foundAttrDefaultMultiLevel As AttributeValue = Nothing
            Dim foundAttrDefaultThroughRules As AttributeValue = Nothing

            For Each possVal As AttributeValue In m_possibleValues
                If foundPrecedValue Is Nothing AndAlso possVal.PrecedenceType = PrecedenceTypes.AttributeDefault AndAlso possVal.ValueSetByType = MIDEVIOValueSetBy.SetAss Then
                    foundPrecedValue = possVal
                ElseIf foundSuggestedValue Is Nothing AndAlso possVal.PrecedenceType = PrecedenceTypes.Suggested AndAlso
                    (possVal.ValueSetByType = MIDEVIOValueSetBy.BookCode OrElse possVal.ValueSetByType = MIDEVIOValueSetBy.ParentBookCode) AndAlso
                    possVal.OperatorType = OperatorTypes.MustOperator Then
                    foundSuggestedValue = possVal
                ElseIf foundBookCodeValue Is Nothing AndAlso possVal.PrecedenceType = PrecedenceTypes.GeneralOrderModifier Then
                    foundBookCodeValue = possVal
                ElseIf foundBookCodeValueParent Is Nothing AndAlso possVal.PrecedenceType = PrecedenceTypes.DatabaseDefault__Low Then
                    foundBookCodeValueParent = possVal
                ElseIf foundAttrDefaultMultiLevel Is Nothing AndAlso possVal.PrecedenceType = PrecedenceTypes.StandardOrderModifier AndAlso possVal.ValueSetByType = MIDEVIOValueSetBy.CFormulaStr Then
                    foundAttrDefaultMultiLevel = possVal
                ElseIf foundAttrDefaultThroughRules Is Nothing AndAlso possVal.PrecedenceType = PrecedenceTypes.DatabaseDefault__High AndAlso possVal.ValueSetByType = MIDEVIOValueSetBy.ResponseString Then
                    foundAttrDefaultThroughRules = possVal

                End If
            Next

            ' Only when none of the first four kinds exists is a multi-level default tried, before
            ' the rule-set default. Each one counts only if TrySetValue accepts it and the
            ' attribute is then valid; otherwise processing falls through to the general steps.
            If foundPrecedValue Is Nothing AndAlso
                foundSuggestedValue Is Nothing AndAlso
                foundBookCodeValue Is Nothing AndAlso
                foundBookCodeValueParent Is Nothing Then
                If foundAttrDefaultMultiLevel IsNot Nothing AndAlso TrySetValue(foundAttrDefaultMultiLevel) AndAlso m_isValid Then
                    Return

                ElseIf foundAttrDefaultThroughRules IsNot Nothing AndAlso TrySetValue(foundAttrDefaultThroughRules) AndAlso m_isValid Then
                    Return

                End If
            End If
        End If

        'Step 2 and 3: Can we use a single possible value for a must, or can we use a single possible value for a preference?
        If PickPossibleValue(OperatorTypes.MustOperator) Then Return
        ' Reached only when no Must candidate was accepted; Prefer candidates are tried next.
        If PickPossibleValue(OperatorTypes.PreferOperator) Then Return
        ' Turned off when a default exists but may not be assigned, so that TrySetFirstValue
        ' cannot set a value in its place.
        Dim useDefaults As Boolean = True

        'Step 4: Can we use an AttributeDefault or DatabaseDefault
        If CanAssignDefault Then
            ' With assignment allowed, Default candidates are tried like the others.
            If PickPossibleValue(OperatorTypes.DefaultOperator) Then Return
        Else
            'Store the checked defaults set by the rules but prevent them from being set
            m_defaultValue = m_possibleValues.FindAll(OperatorTypes.DefaultOperator).FirstOrDefault()
            ' Example: in EDI, a rule-supplied Default candidate is stored in m_defaultValue,
            ' useDefaults becomes False, and the attribute is left without a first-value pick.
            useDefaults = (m_defaultValue Is Nothing)
        End If

        ' The base TrySetFirstValue returns False, so in the base class this step never ends
        ' processing.
        If useDefaults AndAlso TrySetFirstValue() Then Exit Sub


        ' Reached only when nothing new was picked; an already-set value is checked again before
        ' it is kept.
        If m_hasBeenSet Then
            'Store the current valid state and error msg
            m_isValid = CheckIfValid(m_errorMessage)


            Dim resetInvalidProduct As Boolean = False

            If Not m_isValid Then
                ' Outside OrderEntry and PricingWorksheet any invalid value is cleared. Inside
                ' those modes it is cleared only for a new item that is still loading, or when the
                ' subclass hook asks for it.
                If Not (m_parent.Settings.OperatingMode = OperatingModes.OrderEntry OrElse
                    m_parent.Settings.OperatingMode = OperatingModes.PricingWorksheet) Then
                    resetInvalidProduct = True

                ElseIf m_parent.IsNewItem AndAlso m_parent.IsLoading Then
                    resetInvalidProduct = True

                ElseIf CheckResStringPrecedence_ShouldResetInvalidCurrentValue() Then
                    resetInvalidProduct = True

                End If
            End If


            'See if we should clear the value.
            If resetInvalidProduct Then
                ' Reset clears the value, saves it as the previous value, and refreshes enabled
                ' and visible.
                Reset()

            ElseIf Me.CurrentValue IsNot Nothing AndAlso Me.CurrentValue.OperatorType = OperatorTypes.MustOperator Then
                ' A kept Must value is re-applied as Prefer with its other fields unchanged. It
                ' goes through TrySetValue directly, so it is not added to the candidates.
                TrySetValue(New AttributeValue(Me.CurrentValue.Value, OperatorTypes.PreferOperator, Me.CurrentValue.ValueSetByType, Me.CurrentValue.PrecedenceType, Me.CurrentValue.SourceDescription))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Empties the candidates only; the current value and the flags are left alone.
    ''' </summary>
    Public Sub ClearPossibleValues() Implements IAttribute.ClearPossibleValues
        m_possibleValues.Clear()
    End Sub

#Region "Get Functions"

    Public Overridable Function GetAttributeStringValue() As String

        Try

            ' Attributes without a positive string length never produce an attribute string.
            If m_data Is Nothing OrElse m_data.AttributeStringLength <= 0 Then
                Return String.Empty
            End If

            'Do not create the attribute string if:
            '   •The attribute is not required 
            '   •The attribute is mod must be skipped 
            '   •The attribute is not set in a field  
            If Not Me.IsRequired AndAlso Me.CheckIfSkippable AndAlso m_exclMaskTypeCausingExclusionIsFOrN Then
                ' All three conditions must hold: not required, skippable, and excluded by a mask
                ' of type "f" or "n".
                Return String.Empty
            End If

            Dim result As String = String.Empty

            ' An unset attribute, or one whose formatted value is empty, writes the catalog's
            ' string default instead.
            If Not m_hasBeenSet OrElse m_currentValue Is Nothing Then
                result = m_data.AttributeStringDefault
            Else
                result = Me.FormattedValue

                If String.IsNullOrEmpty(result) Then
                    result = m_data.AttributeStringDefault
                End If
            End If

            ' Padding only lengthens: "12" with length 5 becomes "###12", while "123456" with
            ' length 5 is returned as is, without truncation.
            If Me.PadAttributeString AndAlso result.Length < m_data.AttributeStringLength Then
                Return result.PadLeft(m_data.AttributeStringLength, "#"c)
            Else
                Return result
            End If
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred when getting the attribute string value.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Order of preference: the alternate description rule, then (only in OrderEntry and
    ''' PricingWorksheet, and only for attributes with a dynamic label) the catalog's dynamic label,
    ''' then the translated master description. An empty result at one step moves on to the next.
    ''' </summary>
    Public Overridable Function GetDescription() As String
        Try
            'Check the rules first
            Dim ruleDescription As String = String.Empty

            m_catalog.SpecialRules.RunAlternateDescriptionRule(m_parent.GenericItemID, Me.Name, m_parent.EntityID, m_parent.CustomerID, ruleDescription)
            If String.IsNullOrEmpty(ruleDescription) = False Then
                Return ruleDescription
            End If

            'Then check for a dynamic lable
            If m_parent.Settings.OperatingMode = OperatingModes.OrderEntry OrElse m_parent.Settings.OperatingMode = OperatingModes.PricingWorksheet Then
                If m_data.MidevioHasDynamicLabel Then
                    Dim dynamicDescription As String = GetDynamicAttributeDescription()

                    If String.IsNullOrEmpty(dynamicDescription) = False Then
                        Return dynamicDescription
                    End If
                End If
            End If

            'Lastly check the master description
            Return m_description

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred when getting the description.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True if the attribute should contribute to the Virtual Titan description, comment or sketch text.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ContributesToTitanDescription() As Boolean

        'Quit if a data value prohibits
        If Me.DescriptionSequence = 0 OrElse Me.IsExcluded OrElse Me.IsHidden Then
            ' A description sequence of 0, exclusion or hiding keeps the attribute out of the
            ' Titan texts.
            Return False
        End If

        Return True
    End Function

    Public Overridable Function GetTitanFullDescription() As String
        'Only returning non-FrontDescription and non-BackDescription attributes
        If m_isSkipped Then Return String.Empty

        ' Each part is trimmed of the shared separator characters, and a Nothing part is treated
        ' as empty before joining.
        Dim front As String = Me.FrontDescription
        Dim center As String = Me.GetLongDescription()
        Dim back As String = Me.BackDescription

        Dim result As String = String.Empty
        Dim separators As Char() = StringFunctions.GetCharSeperators

        If front IsNot Nothing Then
            front = front.Trim(separators)
        Else
            front = String.Empty
        End If

        If center IsNot Nothing Then
            center = center.Trim(separators)
        Else
            center = String.Empty
        End If

        If back IsNot Nothing Then
            back = back.Trim(separators)
        Else
            back = String.Empty
        End If

        ' Parts are joined with single spaces. Front "Red", center "Door" and no back give "Red
        ' Door"; front "Red", empty center and back "X" give "Red  X", because only the ends are
        ' trimmed.
        If front.Length > 0 AndAlso back.Length > 0 Then
            result = String.Concat(front, " ", center, " ", back).Trim(separators)
        ElseIf front.Length > 0 Then
            result = String.Concat(front, " ", center).Trim(separators)
        ElseIf back.Length > 0 Then
            result = String.Concat(center, " ", back).Trim(separators)
        Else
            result = center
        End If

        ' The spacing flag, ignoring case, decides the surrounding spaces: N none, A after, F
        ' before, B both. So "Red Door" with "B" becomes " Red Door ", and any other flag returns
        ' an empty string.
        Select Case True
            Case result.Length = 0
                Return String.Empty
            Case String.Equals(m_data.DescriptionSpacing, "N", StringComparison.OrdinalIgnoreCase)
                Return result
            Case String.Equals(m_data.DescriptionSpacing, "A", StringComparison.OrdinalIgnoreCase)
                Return String.Concat(result, " ")
            Case String.Equals(m_data.DescriptionSpacing, "F", StringComparison.OrdinalIgnoreCase)
                Return String.Concat(" ", result)
            Case String.Equals(m_data.DescriptionSpacing, "B", StringComparison.OrdinalIgnoreCase)
                Return String.Concat(" ", result, " ")
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Overridable Function GetTitanShortDescription() As String
        If m_isSkipped Then Return String.Empty
        ' Only whitespace is trimmed here, unlike the separator trimming in the full description;
        ' the same spacing rules then apply.
        Dim shortDesc As String = GetShortDescription()
        If shortDesc IsNot Nothing Then
            shortDesc = shortDesc.Trim()
        Else
            shortDesc = String.Empty
        End If

        Select Case True
            Case shortDesc.Length = 0
                Return String.Empty
            Case String.Equals(m_data.DescriptionSpacing, "N", StringComparison.OrdinalIgnoreCase)
                Return shortDesc
            Case String.Equals(m_data.DescriptionSpacing, "A", StringComparison.OrdinalIgnoreCase)
                Return String.Concat(shortDesc, " ")
            Case String.Equals(m_data.DescriptionSpacing, "F", StringComparison.OrdinalIgnoreCase)
                Return String.Concat(" ", shortDesc)
            Case String.Equals(m_data.DescriptionSpacing, "B", StringComparison.OrdinalIgnoreCase)
                Return String.Concat(" ", shortDesc, " ")
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' No factor description in the base class.
    ''' </summary>
    Public Overridable Function GetFactorDescription() As String Implements IAttribute.GetFactorDescription
        Return String.Empty
    End Function

    ''' <summary>
    ''' Both outputs are reset first, so a missing generic leaves factor 0 and an empty format, and
    ''' the callers still cache that result.
    ''' </summary>
    Protected Sub GetFormatAndFactor(ByRef factor As Integer, ByRef format As String)
        'Set the return values to their default values
        factor = 0
        format = String.Empty

        If m_parent.Generic Is Nothing Then Exit Sub

        Dim attrName As String = Me.Name

        Dim program As Interfaces.Model.IGeneric = Nothing

        'Long term: Look at the Virtual Catalog code for getting factor/format
        'Find the Ask Attribute Informaiton record for the generic AND attribute
        If m_catalog.TryGetAskAttributeFormatInfo(m_parent.GenericItemID, attrName, format, factor) Then
            'The factor and format are set, so do nothing
        Else

            ' Lookup order: the generic item's own entry, then its master generic by name, then
            ' the global "*" entry; each later lookup runs only when the earlier one fails.
            program = m_parent.Generic.MasterGeneric

            'Find the Ask Attribute Informaiton record for the program AND attribute
            If (program Is Nothing OrElse m_catalog.TryGetAskAttributeFormatInfo(program.Name, attrName, format, factor) = False) Then
                'Find the Ask Attribute Informaiton record for the global TA AND attribute
                m_catalog.TryGetAskAttributeFormatInfo("*", attrName, format, factor)
            End If
        End If

        If Not String.IsNullOrEmpty(format) Then
            ' Every '9' in the format becomes '0', so "999.99" becomes "000.00".
            format = format.Replace("9"c, "0"c)
        End If

    End Sub

    ''' <summary>
    ''' Base class provides no standard values through IAttribute.GetStandardValues.
    ''' </summary>
    Protected Overridable Function GetIStandardValues() As IStandardValueCollection
        Return Nothing
    End Function

    Private Function IAttribute_GetStandardValues() As IStandardValueCollection Implements IAttribute.GetStandardValues
        Return GetIStandardValues()
    End Function

    Public Overridable Function GetLongDescription() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads the rule code from the catalog record; with no record or an empty code the result is
    ''' an empty list.
    ''' </summary>
    Private Function GetRuleDetails() As List(Of Interfaces.Model.IRuleHeader)
        Dim result As New List(Of Interfaces.Model.IRuleHeader)

        Dim ruleCode As String = String.Empty
        If m_data IsNot Nothing Then
            ruleCode = m_data.RuleCode
        End If

        If String.IsNullOrEmpty(ruleCode) = False Then
            Dim rules As List(Of Interfaces.Model.IRuleHeader) = m_catalog.GetRuleList(ruleCode)

            result.AddRange(rules)
        End If

        Return result
    End Function

    Public Overridable Function GetShortDescription() As String
        Return String.Empty
    End Function

    Public Overridable Function GetStandardValues() As StandardValueCollection
        'Pair Far distances, Slider side rail, Slider On-[Stop|Head|Sill]-Flashing
        Return Nothing
    End Function

    ''' <summary>
    ''' Example in OrderEntry: a Rule value with source "R1", precedence GeneralOrderModifier and
    ''' operator PreferOperator gives "Rule (R1) [Precedence:GeneralOrderModifier,
    ''' Operator:PreferOperator]". The enums are written by name through AppendFormat.
    ''' </summary>
    Friend Function GetValueSetByString() As String
        If m_currentValue Is Nothing Then Return String.Empty

        If m_parent.Settings.OperatingMode <> OperatingModes.OrderEntry AndAlso
                m_parent.Settings.OperatingMode <> OperatingModes.PricingWorksheet Then
            If m_currentValue.ValueSetByType = MIDEVIOValueSetBy.Rule Then
                Return m_currentValue.SourceDescription
            Else
                Return String.Empty
            End If

        End If

        'Get the source name
        Dim sb As New System.Text.StringBuilder(50)

        ' BookCode and ParentBookCode labels also include the operator; set-by types without a
        ' label show as "Unknown (name)".
        Select Case m_currentValue.ValueSetByType
            Case MIDEVIOValueSetBy.BookCode
                sb.AppendFormat("Book Code ({0})", m_currentValue.OperatorType)
            Case MIDEVIOValueSetBy.ParentBookCode
                sb.AppendFormat("Parent Book Code ({0})", m_currentValue.OperatorType)

            Case MIDEVIOValueSetBy.CFormulaStr
                sb.Append("CFormulaStr")
            Case MIDEVIOValueSetBy.PricingFormula
                sb.Append("CInfoStr")
            Case MIDEVIOValueSetBy.MIDEVIO
                sb.Append("MIDEVIO")
            Case MIDEVIOValueSetBy.Inheritance
                sb.Append("Inheritance")
            Case MIDEVIOValueSetBy.PricingEngine
                sb.Append("Pricing")
            Case MIDEVIOValueSetBy.SetAsk
                sb.Append("SetAsk")
            Case MIDEVIOValueSetBy.SetAss
                sb.Append("SetAss")
            Case MIDEVIOValueSetBy.SetChar
                sb.Append("SetChar")
            Case MIDEVIOValueSetBy.SetDec
                sb.Append("SetDec")
            Case MIDEVIOValueSetBy.SetDec3
                sb.Append("SetDec3")
            Case MIDEVIOValueSetBy.SetDef
                sb.Append("SetDef")
            Case MIDEVIOValueSetBy.SetFld
                sb.Append("SetFld")

            Case MIDEVIOValueSetBy.PickListDefault
                sb.Append("Pick List Default")
            Case MIDEVIOValueSetBy.ResponseString
                sb.Append("Response String")
            Case MIDEVIOValueSetBy.DatabaseDefault
                sb.Append("Database Default")
            Case MIDEVIOValueSetBy.Rule
                sb.Append("Rule")
            Case Else
                sb.AppendFormat("Unknown ({0})", m_currentValue.ValueSetByType)
        End Select

        If String.IsNullOrEmpty(m_currentValue.SourceDescription) = False Then
            sb.AppendFormat(" ({0})", m_currentValue.SourceDescription)
        End If

        sb.AppendFormat(" [Precedence:{0}, Operator:{1}]", m_currentValue.PrecedenceType, m_currentValue.OperatorType)

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The label is built by the catalog from the parent line item and the attribute name each time
    ''' it is asked.
    ''' </summary>
    Private Function GetDynamicAttributeDescription() As String Implements IAttribute.GetDynamicAttributeDescription
        Return m_catalog.GetDynamicLabel(m_parent, Me.Name)
    End Function

    Public Overridable Function GetResponseStringFragment() As String Implements IAttribute.GetResponseStringFragment
        'The only attribute that returns a string is the design attribute, see WindowAttribute.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Expects a current value whenever m_hasBeenSet is True; the raw value text becomes the
    ''' response string.
    ''' </summary>
    Protected Overridable Function GetResponseStringValue() As String
        If m_hasBeenSet Then
            Return m_currentValue.Value
        Else
            Return String.Empty
        End If
    End Function

#End Region

    ''' <summary>
    ''' Same as PopulateOptions, followed by ProcessOptions on the filled collection.
    ''' </summary>
    Protected Function LoadPickList(ByVal options As MIDEVIOOptions, ByVal shouldGetPickOptions As Boolean, ByVal shouldGetLineOptions As Boolean) As String

        Dim newPickListID As String = PopulateOptions(options, shouldGetPickOptions, shouldGetLineOptions)

        options.ProcessOptions()

        Return newPickListID

    End Function

    ''' <summary>
    ''' The pick formula runs only when asked for and when it is present. New options are created
    ''' only if its result differs, ignoring case, from PickListID; line-record options are used
    ''' only when nothing was created and there is no pick formula.
    ''' </summary>
    Protected Function PopulateOptions(ByVal options As MIDEVIOOptions, ByVal shouldGetPickOptions As Boolean, ByVal shouldGetLineOptions As Boolean) As String
        Dim newPickListID As String = PickListID

        'Set the newPickListID value if pickFormula or pickFormulaAmount is not empty
        If shouldGetPickOptions AndAlso String.IsNullOrEmpty(PickFormula) = False Then
            Dim pickID As String = m_parent.RunPickFormula(PickFormula, IsActive)

            If String.Equals(newPickListID, pickID, StringComparison.OrdinalIgnoreCase) = False Then
                newPickListID = pickID

                options.CreateOptionsFromPickFormula(pickID)
            End If
        End If

        If shouldGetLineOptions AndAlso options.Count = 0 AndAlso String.IsNullOrEmpty(PickFormula) Then
            options.CreateOptionsFromLineRecords()
        End If

        Return newPickListID
    End Function

    ''' <summary>
    ''' Builds a fresh collection on each call and does not call ProcessOptions, unlike
    ''' LoadPickList.
    ''' </summary>
    Protected Function IAttribute_GetOptions() As Interfaces.Attributer.IOptionCollection Implements IAttribute.GetOptions
        Dim result As New MIDEVIOOptions(m_catalog, Me)

        PopulateOptions(result, True, True)

        Return result
    End Function

    ''' <summary>
    ''' The decision belongs entirely to the catalog's special rules.
    ''' </summary>
    Public Function MassChangeIsPermitted() As Boolean
        Return m_catalog.SpecialRules.MassChangePermittedForAttribute(Me)
    End Function

    ''' <summary>
    ''' Candidates with the given operator are tried in list order. The first one that TrySetValue
    ''' accepts ends the search when a user-set value is acceptable; otherwise it ends the search
    ''' only if the attribute is then valid, and the next candidate is tried.
    ''' </summary>
    Private Function PickPossibleValue(ByVal operatorType As OperatorTypes) As Boolean

        If m_possibleValues.Count > 0 Then

            'Look for a value with the proper operator
            For Each value As AttributeValue In m_possibleValues.FindAll(operatorType)

                'Exclude the last value
                If value.PrecedenceType = PrecedenceTypes.DatabaseDefault__Low Then
                    '4.3.2.3 Ignore
                    Continue For
                End If

                'Exclude entries set by attribute default if the only default possible values is a database default.
                If value.PrecedenceType = PrecedenceTypes.AttributeDefault__Low AndAlso
                    CanAssignDefault AndAlso
                    m_possibleValues.Contains(OperatorTypes.DefaultOperator) Then
                    '4.3.2.4 Ignore
                    Continue For
                End If

                'If the attribute value was set, we are done
                If TrySetValue(value) Then

                    If PickPossibleValue_CanAcceptUserSetValue() Then
                        Return True
                    Else
                        If m_isValid Then Return True
                    End If
                End If
            Next

        End If

        'The attribute could not be set
        Return False
    End Function

    ''' <summary>
    ''' True only in OrderEntry or PricingWorksheet when the current precedence is
    ''' GeneralOrderModifier or ResponseString; a Default precedence there, for example, gives
    ''' False, so validity decides.
    ''' </summary>
    Protected Overridable Function PickPossibleValue_CanAcceptUserSetValue() As Boolean
        If Not (m_parent.Settings.OperatingMode = OperatingModes.OrderEntry OrElse m_parent.Settings.OperatingMode = OperatingModes.PricingWorksheet) OrElse
            Not (Me.PrecedenceType = PrecedenceTypes.GeneralOrderModifier OrElse Me.PrecedenceType = PrecedenceTypes.ResponseString) Then


            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Hook run at the end of ProcessAttribute, after RefreshState.
    ''' </summary>
    Protected Overridable Sub PostProcessAttribute()

    End Sub

    Protected Overridable Sub PreProcessAttribute()
        'By default, do nothing... certain subclasses will need to override this function.

    End Sub

    'Called from instances of Item, Line, Subline, and all other code that needs to check an attribute
    'Does pre-processing for the attribute regardless of the item type
    Public Overridable Sub ProcessAttribute(ByVal processRules As Boolean)
        ' Rules run first, so any values they set are candidates before masks and precedence are
        ' evaluated.
        If processRules AndAlso m_data IsNot Nothing Then
            'Set any rule-specified attributes.
            RuleFunctions.SetAttrFromRules(m_parent, m_data.RuleCodes, RuleFunctions.RuleSourceTypes.j_attr_rule_code)

        End If
        ' Runs after rules and before the mask evaluation.
        PreProcessAttribute()

        'Check exclusion masks
        m_exclMaskTypeCausingExclusion = String.Empty
        ' Masks are evaluated before the skip check, because CheckIfSkippable reads
        ' m_isExcludedByMask.
        m_exclMaskCausingExclusion = String.Empty
        m_isExcludedByMask = CheckIfExcludedByMask(m_exclMaskTypeCausingExclusion, m_exclMaskCausingExclusion)
        ' The "f"/"n" test is kept for GetAttributeStringValue.
        m_exclMaskTypeCausingExclusionIsFOrN = (String.Equals(m_exclMaskTypeCausingExclusion, "f", StringComparison.OrdinalIgnoreCase) OrElse _
                                                                String.Equals(m_exclMaskTypeCausingExclusion, "n", StringComparison.OrdinalIgnoreCase))

        'Check if skippable
        m_isSkipped = CheckIfSkippable(m_skippedByString)


        'If the attribute is not skippable
        Dim runNonAttributeProcessing As Boolean = False
        ' A skipped attribute loses its candidates and value, is marked excluded and hidden with
        ' the skip reason, and never reaches ProcessAttributeSpecific.
        If m_isSkipped Then
            'Skip the attribute

            ResetSkippedAttribute()

            'Set the exclude flag
            m_isExcluded = True
            m_excludedByString = m_skippedByString

            m_isHidden = True
            m_isHiddenByMask = m_skippedByString
        Else
            'Check if attribute is excluded
            m_isExcluded = CheckIfExcluded(m_excludedByString)
            ' Exclusion and hidden state are set before value selection, because the enabled,
            ' valid and visible checks made during selection read them.
            m_isHidden = CheckIfHidden(m_isHiddenByMaskType, m_isHiddenByMask)

            ' The base ProcessAttributeSpecific never sets runNonAttributeProcessing, so the block
            ' below only runs for overrides that ask for it.
            ProcessAttributeSpecific(runNonAttributeProcessing)

        End If
        'Attributes using this standard processing method:
        '   PriceMatrix Column Header
        '   PriceMatrix Row Header
        '   PriceMatrix Column By Header
        '   AngleAttribute
        '   PriceAttribute
        '   CompositeColorAttribute
        '   BuildingProductAttribute
        '   DoorSizeAttribute
        '   DoorSwingAttribute
        '   SkuAttribute
        '   SystemBuilderAttribute



        If runNonAttributeProcessing Then

            ' When requested, a Prefer candidate is tried before a Must candidate, and each only
            ' while the attribute is still unset.
            If Not Me.HasBeenSet Then
                'Look for a 'preference' value
                Dim precValue As AttributeValue = m_possibleValues.Find(OperatorTypes.PreferOperator)
                If precValue IsNot Nothing Then TrySetValue(precValue)
            End If

            If Not Me.HasBeenSet Then
                'Look for a 'must' value
                Dim precValue As AttributeValue = m_possibleValues.Find(OperatorTypes.MustOperator)
                If precValue IsNot Nothing Then TrySetValue(precValue)
            End If
        End If

        ' An unset attribute gets its flags recomputed; a set one keeps the flags from their last
        ' refresh (TrySetValue refreshes them on success). The attribute string is rebuilt in both
        ' cases.
        If Me.HasBeenSet = False Then
            'Set control values (isEnabled,isValid,isVisible and AttributeStringValue)
            RefreshState(False, True, True)
        Else
            'Set control values (isEnabled,isValid,isVisible and AttributeStringValue)
            RefreshState(False, False, True)
        End If

        ' Runs last, after the flags and the attribute string reflect this pass.
        PostProcessAttribute()

    End Sub

    ''' <summary>
    ''' Subclasses can replace the whole selection step; the base always runs
    ''' CheckResStringPrecedence.
    ''' </summary>
    Protected Overridable Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)

        'Standard Mode: CheckResStringPrecedence()
        'Titan Version: CheckResStringPrecedence()
        CheckResStringPrecedence()
    End Sub

    ''' <summary>
    ''' All four texts are emptied first, so a missing record leaves them empty. A translation ID of
    ''' 0 or more is resolved through the DataManager, and a negative ID, for example -1, uses the
    ''' record's own text.
    ''' </summary>
    Public Sub RefreshTranslatableData() Implements IAttribute.RefreshTranslatableData
        m_backDescription = String.Empty
        m_description = String.Empty
        m_displayGroupName = String.Empty
        m_frontDescription = String.Empty

        If m_data Is Nothing Then Exit Sub

        If m_data.BackDescriptionLxId >= 0 Then
            m_backDescription = m_catalog.DataManager.GetStringForLxId(m_data.BackDescriptionLxId)
        Else
            m_backDescription = m_data.BackDescription
        End If
        If m_data.DescriptionLxId >= 0 Then
            m_description = m_catalog.DataManager.GetStringForLxId(m_data.DescriptionLxId)
        Else
            m_description = m_data.Description
        End If
        If m_data.MidevioGroupNameLxId >= 0 Then
            m_displayGroupName = m_catalog.DataManager.GetStringForLxId(m_data.MidevioGroupNameLxId)
        Else
            m_displayGroupName = m_data.MidevioGroupName
        End If
        If m_data.FrontDescriptionLxId >= 0 Then
            m_frontDescription = m_catalog.DataManager.GetStringForLxId(m_data.FrontDescriptionLxId)
        Else
            m_frontDescription = m_data.FrontDescription
        End If

    End Sub

    ''' <summary>
    ''' Nothing or empty gives an empty string; otherwise "a,b" becomes "a-b".
    ''' </summary>
    Protected Function RemoveCommas(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Return text.Replace(","c, "-"c)
    End Function

#Region "Reset"

    ''' <summary>
    ''' Full reset that clears the value.
    ''' </summary>
    Public Sub Reset() Implements IAttribute.Reset
        '! attr.reset -> Attribute.Reset
        Reset(True)
    End Sub
    ''' <summary>
    ''' The previous value is replaced only when a current value exists. Clearing happens before the
    ''' checks, so the Must-operator test in CheckIfEnabled and the HasBeenSet test in
    ''' CheckIfVisibleSpecific see the cleared state. Validity is not recomputed here: it is False
    ''' after clearing and unchanged otherwise.
    ''' </summary>
    Public Overridable Sub Reset(ByVal clearValue As Boolean)
        '! attr.reset -> Attribute.Reset
        If m_currentValue IsNot Nothing Then m_previousValue = m_currentValue

        If clearValue Then
            m_currentValue = Nothing
            m_hasBeenSet = False

            m_isValid = False
        End If

        'Check if the attribute is enabled, and visible (same with inherit, MIDEVIO value set?
        m_isEnabled = CheckIfEnabled()
        m_isVisible = CheckIfVisible()
        If clearValue Then
            m_respStrValue = String.Empty
        End If
        m_parent.AddDirtyAttribute(Me)
    End Sub

    ''' <summary>
    ''' Candidates are removed before Reset, so nothing can be picked again until new values arrive.
    ''' </summary>
    Protected Overridable Sub ResetSkippedAttribute()

        m_possibleValues.Clear()

        'Reset all the control flags and attribute string for the attribute
        Reset()

    End Sub

#End Region

    ''' <summary>
    ''' No validation formula means valid. Otherwise the parent runs the formula and returns error
    ''' text, and an empty text means valid.
    ''' </summary>
    Protected Function RunValidationDotP(ByVal value As Double, ByRef errorMessage As String) As Boolean

        If String.IsNullOrEmpty(ValidationFormula) Then Return True

        errorMessage = m_parent.RunValFormula(value, ValidationFormula)

        Return String.IsNullOrEmpty(errorMessage)
    End Function

#Region " Misc Functions "

    ''' <summary>
    ''' In OrderEntry and PricingWorksheet, True when the pick-list default is permitted by both the
    ''' record and the special rules, or when a mass change is active and the attribute is invalid.
    ''' Titan uses the record's CanDefault, and EDI and any other mode give False.
    ''' </summary>
    Protected Function CanPickFirstValue() As Boolean

        ' Can this attribute be defaulted to a value from a list ?
        ' In order entry, this is set by the attribute's PickListDefault value.
        ' In Titan, this is set by the attribute's CanDefault value.

        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.OrderEntry, OperatingModes.PricingWorksheet
                If m_data.MidevioPermitPickListDefault AndAlso m_catalog.SpecialRules.PermitPickListDefault(Me) Then Return True
                If AttributerProperty.AttributerEngine.MassChangeIsActive AndAlso Not m_isValid Then Return True

            Case OperatingModes.Titan
                Return m_data.CanDefault

            Case OperatingModes.EDI
                Return False

        End Select

        Return False
    End Function

    ''' <summary>
    ''' True in OrderEntry, PricingWorksheet and Titan; EDI follows the record's EdiCanDefault, and
    ''' any other mode gives False.
    ''' </summary>
    Protected Function CanPickOnlyValue() As Boolean

        ' Can this attribute be defaulted to the only possible value ?
        ' In order entry, this is always true.
        ' In EDI, this is set by the attribute's EdiCanDefault value.


        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.OrderEntry, OperatingModes.PricingWorksheet
                Return True

            Case OperatingModes.Titan
                Return True

            Case OperatingModes.EDI
                Return m_data.EdiCanDefault

        End Select

        Return False
    End Function
#End Region

    ''' <summary>
    ''' The base class picks nothing, so CheckResStringPrecedence moves on to revalidating an
    ''' existing value.
    ''' </summary>
    Protected Overridable Function TrySetFirstValue() As Boolean
        Return False
    End Function

#Region "Set Suggested Value"

    ''' <summary>
    ''' Only stores the suggestion and its source; it adds no candidate and refreshes nothing.
    ''' </summary>
    Public Overridable Sub SetSuggestedValue(ByVal value As String, ByVal sourceType As MIDEVIOValueSetBy, ByVal sourceName As String)
        m_suggestedValue = value
        m_suggestedValueSourceType = sourceType
        m_suggestedValueSourceName = sourceName

    End Sub

#End Region

#Region "Set Value"

#Region "Set Value Overloads"

#Region "Double"

    Public Sub SetValue(ByVal value As Double, ByVal sourceDescription As String) Implements IAttribute.SetValue
        ' Short overloads default to Prefer, MIDEVIO and PrecedenceTypes.None, not forced, and
        ' stored as a possible value.
        SetValue(value, OperatorTypes.PreferOperator, MIDEVIOValueSetBy.MIDEVIO, PrecedenceTypes.None, sourceDescription, False, True)
    End Sub

    ''' <summary>
    ''' Operator chosen by the caller; the other arguments take the same defaults as the overload
    ''' above.
    ''' </summary>
    Public Sub SetValue(ByVal value As Double, ByVal operatorType As OperatorTypes, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value, operatorType, MIDEVIOValueSetBy.MIDEVIO, PrecedenceTypes.None, sourceDescription, False, True)
    End Sub

    ''' <summary>
    ''' Doubles are turned into text with StandardCultureInfo, so the stored value does not depend
    ''' on the thread's culture.
    ''' </summary>
    Public Sub SetValue(ByVal value As Double, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription, False, True)
    End Sub

    Public Sub SetValue(ByVal value As Double, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String, ByVal forceSet As Boolean) Implements IAttribute.SetValue
        SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription, forceSet, True)
    End Sub

    Public Sub SetValue(ByVal value As Double, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String, ByVal forceSet As Boolean, ByVal storePossibleValue As Boolean)
        SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription, forceSet, storePossibleValue)
    End Sub

#End Region

#Region "Integer"

    ''' <summary>
    ''' Integer overloads follow the same defaults and reach the String overload through the
    ''' seven-argument Integer version.
    ''' </summary>
    Public Sub SetValue(ByVal value As Integer, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value, OperatorTypes.PreferOperator, MIDEVIOValueSetBy.MIDEVIO, PrecedenceTypes.None, sourceDescription, False, True)
    End Sub

    Public Sub SetValue(ByVal value As Integer, ByVal operatorType As OperatorTypes, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value, operatorType, MIDEVIOValueSetBy.MIDEVIO, PrecedenceTypes.None, sourceDescription, False, True)
    End Sub

    Public Sub SetValue(ByVal value As Integer, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription, False, True)
    End Sub

    Public Sub SetValue(ByVal value As Integer, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String, ByVal forceSet As Boolean) Implements IAttribute.SetValue

        SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription, forceSet, True)
    End Sub

    Public Sub SetValue(ByVal value As Integer, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String, ByVal forceSet As Boolean, ByVal storePossibleValue As Boolean)
        SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription, forceSet, storePossibleValue)
    End Sub


#End Region

#Region "String"

    ''' <summary>
    ''' String overloads with defaults: Prefer, MIDEVIO, PrecedenceTypes.None, not forced, stored as
    ''' a candidate.
    ''' </summary>
    Public Sub SetValue(ByVal value As String, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value, OperatorTypes.PreferOperator, MIDEVIOValueSetBy.MIDEVIO, PrecedenceTypes.None, sourceDescription, False, True)
    End Sub

    Public Sub SetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value, operatorType, MIDEVIOValueSetBy.MIDEVIO, PrecedenceTypes.None, sourceDescription, False, True)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Not forced and stored as a candidate.
    ''' </summary>
    Public Sub SetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) Implements IAttribute.SetValue
        SetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription, False, True)
    End Sub

    Public Sub SetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String, ByVal forceSet As Boolean) Implements IAttribute.SetValue
        SetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription, forceSet, True)
    End Sub

    ''' <summary>
    ''' False in the base class, so a new candidate replaces any with the same operator and
    ''' precedence; subclasses returning True keep different values side by side.
    ''' </summary>
    Protected Overridable ReadOnly Property CanHaveMultiplePossibleValues As Boolean
        Get
            Return False
        End Get
    End Property
    Public Sub SetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String, ByVal forceSet As Boolean, ByVal storePossibleValue As Boolean)
        Try
            ' For single-value attributes the list is emptied first, whatever the operator or
            ' precedence.
            If AllowSingleValueOnly Then
                'If the attribute can only have one possible value, then clear the list before reading it from MIDEVIO
                m_possibleValues.Clear()
            End If

            ' Nothing is stored as an empty string, so later comparisons never see Nothing.
            If value Is Nothing Then value = String.Empty

            Dim attrValue As AttributeValue = Nothing

            If storePossibleValue Then

                ' Example with Prefer and PrecedenceTypes.None: setting "A" then "B" leaves only
                ' "B" when multiple candidates are not allowed, and both when they are; in the
                ' latter case setting "a" again replaces "A", because the match ignores case.
                If CanHaveMultiplePossibleValues = False Then

                    'Remove any possible values that match the specified operator and precedence
                    m_possibleValues.RemoveAll(operatorType, precedenceType)
                Else

                    'Remove any possible values that match the specified operator, precedence and value
                    CType(m_possibleValues, List(Of AttributeValue)).RemoveAll(Function(av As AttributeValue)
                                                                                   If av.OperatorType = operatorType AndAlso av.PrecedenceType = precedenceType AndAlso String.Equals(av.Value, value, StringComparison.OrdinalIgnoreCase) Then
                                                                                       Return True
                                                                                   Else
                                                                                       Return False
                                                                                   End If
                                                                               End Function)

                End If


                'Save the new values for use later
                attrValue = m_possibleValues.SetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)

            Else
                'Do not save the attribute in the possible values list
                attrValue = New AttributeValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
            End If

            ' Without a matching MIDEVIO attribute the multi-pick forcing stays available.
            Dim listOfPrevPossibleValues As List(Of AttributeValue) = New List(Of AttributeValue)
            Dim doSetProcess As Boolean = True
            Dim attributerMIDEVIOAttributes As MIDEVIOAttributes = Nothing

            If m_parent IsNot Nothing Then
                attributerMIDEVIOAttributes = m_parent.MIDEVIOAttributes
                If attributerMIDEVIOAttributes IsNot Nothing Then
                    ' The previous MIDEVIO attribute is looked up by the part of the name before
                    ' the first hyphen, so "AB-2" uses "AB". If that attribute already holds a
                    ' ResponseString value, the multi-pick forcing below is turned off.
                    If attributerMIDEVIOAttributes(Me.Name.Split(Chr(45))(0)) IsNot Nothing Then
                        listOfPrevPossibleValues = attributerMIDEVIOAttributes(Me.Name.Split(Chr(45))(0)).PossibleValues
                        If listOfPrevPossibleValues Is Nothing OrElse listOfPrevPossibleValues.Count = 0 Then
                            doSetProcess = True
                        ElseIf listOfPrevPossibleValues.Any(Function(x) x.PrecedenceType = PrecedenceTypes.ResponseString) Then
                            doSetProcess = False
                        End If
                    End If
                End If
            End If

            'Only set the attribute value if known or it can currently be set
            If forceSet OrElse CanSetValue(attrValue) OrElse
                (doSetProcess AndAlso Me.AttributeTypeValue = AttributeTypeValues.MultiplePickList AndAlso
                Convert.ToBoolean(Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("ForceRetainMultiPickAttribValForExistingItem")))) Then
                ' The value is applied when forced, when CanSetValue accepts it (anything except
                ' SetDef and SetAss), or for a multi-pick list when the setting is on and no
                ' earlier ResponseString value exists. Otherwise it stays only a candidate for
                ' CheckResStringPrecedence.
                TrySetValue(attrValue)

            End If

            ' For an unset attribute the flags are recomputed so it reflects the new candidates;
            ' the response and attribute strings are left alone.
            If m_hasBeenSet = False Then
                'The attribute was not set

                RefreshState(False, True, False)
            End If

        Catch ex As Exception
            ' All arguments are logged with the error before it is rethrown.
            m_logger.ErrorException(String.Format("An unexpected error occurred while setting the attribute value.  m_name:{0}, value:{1}, operatorType:{2}, valueSetByType:{3}, precedenceType:{4}, sourceDescription:{5}",
                                                    Me.Name, value, operatorType, valueSetByType, precedenceType, sourceDescription), ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Nothing returns False. On success, only the response string and the flags are refreshed; the
    ''' attribute string waits for ProcessAttribute or another RefreshState call.
    ''' </summary>
    Public Function TrySetValue(ByVal attrValue As AttributeValue) As Boolean
        If attrValue Is Nothing Then Return False

        Dim result As Boolean = TrySetValueSpecific(attrValue)

        If result = True Then
            'Value is set

            'Check state if the Value was changed
            RefreshState(True, True, False)

        End If

        'Reset WasDisabled
        If m_wasDisabled AndAlso m_currentValue IsNot Nothing AndAlso m_previousValue IsNot Nothing Then
            ' The check runs even when the value was not accepted. A change of case alone, such as
            ' previous "A" and current "a", leaves the attribute marked as disabled.
            If Not String.Equals(m_currentValue.Value, m_previousValue.Value, StringComparison.OrdinalIgnoreCase) Then
                m_wasDisabled = False
            End If
        End If

        Return result
    End Function

#End Region

    ''' <summary>
    ''' The steps run in this order because the base FormattedValue, which GetAttributeStringValue
    ''' uses, returns m_respStrValue, and CheckIfVisibleSpecific reads m_isEnabled; each must be
    ''' fresh before the step that uses it.
    ''' </summary>
    Public Overridable Sub RefreshState(ByVal refreshResponseStringValue As Boolean, ByVal refreshFlags As Boolean, ByVal refreshAttributeStringValue As Boolean) Implements IAttribute.RefreshState

        'Refresh the response string value if the value changed
        If refreshResponseStringValue Then m_respStrValue = GetResponseStringValue()

        'Refresh the flags if the value changed
        If refreshFlags Then
            'Check if the attribute is enabled
            m_isEnabled = CheckIfEnabled()

            'Check if the attribute has a valid value
            m_isValid = CheckIfValid(m_errorMessage)

            'Check if the attribute is visible
            m_isVisible = CheckIfVisible()

        End If

        'Refresh the attribute string value if a value was set
        If refreshAttributeStringValue Then m_attributeStringValue = GetAttributeStringValue()

    End Sub


#End Region

    ''' <summary>
    ''' Fixed at construction from the entity check and copied by the copying constructor.
    ''' </summary>
    Protected ReadOnly Property IsDisabledByEntity As Boolean
        Get
            Return m_isDisabledByEntity
        End Get
    End Property

    ReadOnly Property IsHiddenByMaskType As String Implements IAttribute.IsHiddenByMaskType
        Get
            Return m_isHiddenByMaskType
        End Get
    End Property


    ReadOnly Property IsHiddenByMask As String Implements IAttribute.IsHiddenByMask
        Get
            Return m_isHiddenByMask
        End Get
    End Property

    ''' <summary>
    ''' Permission decided in the general constructor from the operating mode and, outside
    ''' OrderEntry, PricingWorksheet and EDI, from the entity.
    ''' </summary>
    Protected ReadOnly Property CanAssignDefault As Boolean
        Get
            Return m_canAssignDefault
        End Get
    End Property

    ''' <summary>
    ''' Skipped attributes return an empty string; otherwise the stored text is returned.
    ''' </summary>
    Public Overridable Function GetTitanEnhancedFullDescription() As String Implements IAttribute.GetTitanEnhancedFullDescription
        If m_isSkipped Then Return String.Empty
        Return m_fullDescription
    End Function

    Public Overridable Function GetTitanEnhancedShortDescription() As String Implements IAttribute.GetTitanEnhancedShortDescription
        If m_isSkipped Then Return String.Empty
        Return m_shortDescription
    End Function

    Public Overridable Function GetTitanEnhancedBriefDescription() As String Implements IAttribute.GetTitanEnhancedBriefDescription
        If m_isSkipped Then Return String.Empty
        Return m_briefDescription
    End Function

    Public Overridable Function GetTitanEnhancedTagDescription() As String Implements IAttribute.GetTitanEnhancedTagDescription
        If m_isSkipped Then Return String.Empty
        Return m_tagDescription
    End Function
    Public Overridable Function GetTitanEnhancedCustomerDescription() As String Implements IAttribute.GetTitanEnhancedCustomerDescription
        If m_isSkipped Then Return String.Empty
        Return m_customerDescription
    End Function

    ''' <summary>
    ''' Does nothing in the base class; candidates can only be removed through the other members.
    ''' </summary>
    Public Overridable Sub UnSetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) Implements IAttribute.UnSetValue

    End Sub

    ''' <summary>
    ''' Holds a default that CheckResStringPrecedence found but was not allowed to assign; Nothing
    ''' otherwise.
    ''' </summary>
    ReadOnly Property DefaultValue As IAttributeValue Implements IAttribute.DefaultValue
        Get
            Return m_defaultValue
        End Get
    End Property

    Public Overridable ReadOnly Property SublineDescriptionFlag As String
        Get
            Return m_data.SublineDescriptionFlag
        End Get
    End Property

    Public Overridable ReadOnly Property SublineDescriptionFlagValue As Interfaces.Model.SublineAttributeDescriptionTypes
        Get
            Return m_data.SublineDescriptionFlagValue
        End Get
    End Property

    ''' <summary>
    ''' Raw record flag, read in every mode.
    ''' </summary>
    Public Overridable ReadOnly Property TitanVisible As Boolean Implements IAttribute.TitanVisible
        Get
            Return m_data.TitanVisible
        End Get
    End Property

End Class
