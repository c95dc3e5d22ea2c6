''' <summary>
''' Holds one Prod_Attr record. Every value is fixed in the constructor, and only the lazily built
''' mask lists change afterwards. Inside EltaVex.QuickQuote the name Attribute resolves to this
''' class, so code there must write System.Attribute in full to reach the framework type.
''' </summary>
Public Class Attribute
    Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute

#Region "Fields"
    Private m_active As Boolean
    Private m_attributeStringDefault As String
    Private m_canDefault As Boolean
    Private m_description As String
    Private m_descriptionLxId As Integer
    Private m_descriptionSequence As Integer
    Private m_descriptionSpacing As String
    Private m_id As Integer
    Private m_attributeStringLength As Integer
    Private m_name As String
    Private m_type As String
    Private m_backDescription As String
    Private m_backDescriptionLxId As Integer
    Private m_ediCanDefault As Boolean
    Private m_midevioGroupName As String
    Private m_midevioGroupNameLxId As Integer
    Private m_midevioGroupNumber As Integer
    Private m_midevioGroupSequence As Integer
    Private m_midevioHasDynamicLabel As Boolean
    Private m_midevioHelpFile As String
    Private m_midevioIntelliType As Boolean
    Private m_midevioPermitAttributeInheritance As Boolean
    Private m_midevioPermitPickListDefault As Boolean
    Private m_midevioPrintLineNumber As Integer
    Private m_midevioPrintLineSequence As Integer
    Private m_midevioVisible As Boolean
    Private m_titanVisible As Boolean
    Private m_exclusionFormula As String
    Private m_exclusionMask As String
    Private m_exclusionType As String
    Private m_frontDescription As String
    Private m_frontDescriptionLxId As Integer
    Private m_genericName As String
    Private m_hiddenMask As String
    Private m_hiddenType As String
    Private m_maximumValue As Double
    Private m_minimumValue As Double
    Private m_pickFormula As String
    Private m_required As Boolean
    Private m_ruleCode As String
    ''' <summary>
    ''' Derived from m_ruleCode in the constructor and never Nothing.
    ''' </summary>
    Private m_ruleCodes As String()
    Private m_setFormula As String
    Private m_textLength As Integer
    Private m_validationFormula As String
    Private m_validEntities As String
    Private m_validGenerics As String
    Private m_sublineDescriptionFlag As String
    ''' <summary>
    ''' Derived from m_sublineDescriptionFlag in the constructor.
    ''' </summary>
    Private m_sublineDescriptionFlagValue As EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes
#End Region '>>ends region "Fields"

#Region "Constructors"

    ''' <summary>
    ''' <para>Parameters are the following types in the order listed</para>
    ''' <para>id as Integer, Name as String, Type as String, Description as String, DescriptionLxId as Integer, DescriptionSequence as Integer, DescriptionSpacing as String, GenericName as String, Active as Boolean, AttributeStringDefault as String, AttributeStringLength as Integer, BackDescription as String, BackDescriptionLxId as Integer, CanDefault as Boolean, EdiCanDefault as Boolean, MidevioGroupName as String, MidevioGroupNameLxId as Integer, MidevioGroupNumber as Integer, MidevioGroupSequence as Integer, MidevioHasDynamicLabel as Boolean, MidevioHelpFile as String, MidevioIntelliType as Boolean, MidevioPermitAttributeInheritance as Boolean, MidevioPermitPickListDefault as Boolean, MidevioPrintLineNumber as Integer, MidevioPrintLineSequence as Integer, MidevioVisible as Boolean, TitanVisible as Boolean, ExclusionFormula as String, ExclusionMask as String, ExclusionType as String, FrontDescription as String, FrontDescriptionLxId as Integer, HiddenMask as String, HiddenType as String, MaximumValue as Double, MinimumValue as Double, PickFormula as String, Required as Boolean, ruleCode as String, SetFormula as String, TextLength as Integer, ValidationFormula as String, ValidEntities as String, ValidGenericAttributes as String, SublineDescriptionFlag as String</para>
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal name As String, ByVal type As String, ByVal description As String, ByVal descriptionLxId As Integer, ByVal descriptionSequence As Integer, ByVal descriptionSpacing As String, ByVal genericName As String, ByVal active As Boolean, ByVal attributeStringDefault As String, ByVal attributeStringLength As Integer, ByVal backDescription As String, ByVal backDescriptionLxId As Integer, ByVal canDefault As Boolean, ByVal ediCanDefault As Boolean, ByVal midevioGroupName As String, ByVal midevioGroupNameLxId As Integer, ByVal midevioGroupNumber As Integer, ByVal midevioGroupSequence As Integer, ByVal midevioHasDynamicLabel As Boolean, ByVal midevioHelpFile As String, ByVal midevioIntelliType As Boolean, ByVal midevioPermitAttributeInheritance As Boolean, ByVal midevioPermitPickListDefault As Boolean, ByVal midevioPrintLineNumber As Integer, ByVal midevioPrintLineSequence As Integer, ByVal midevioVisible As Boolean, ByVal titanVisible As Boolean, ByVal exclusionFormula As String, ByVal exclusionMask As String, ByVal exclusionType As String, ByVal frontDescription As String, ByVal frontDescriptionLxId As Integer, ByVal hiddenMask As String, ByVal hiddenType As String, ByVal maximumValue As Double, ByVal minimumValue As Double, ByVal pickFormula As String, ByVal required As Boolean, ByVal ruleCode As String, ByVal setFormula As String, ByVal textLength As Integer, ByVal validationFormula As String, ByVal validEntities As String, ByVal validGenerics As String, ByVal sublineDescriptionFlag As String)
        ' The parameters are positional, and many neighbours share a type, for example
        ' descriptionLxId and descriptionSequence, or maximumValue and minimumValue. A swapped
        ' argument compiles without error. No value is checked here, including whether
        ' minimumValue is at most maximumValue.
        Me.m_id = id
        Me.m_name = name
        Me.m_type = type
        Me.m_description = description
        Me.m_descriptionLxId = descriptionLxId
        Me.m_descriptionSequence = descriptionSequence
        Me.m_descriptionSpacing = descriptionSpacing
        Me.m_genericName = genericName
        Me.m_active = active
        Me.m_attributeStringDefault = attributeStringDefault
        Me.m_attributeStringLength = attributeStringLength
        Me.m_backDescription = backDescription
        Me.m_backDescriptionLxId = backDescriptionLxId
        Me.m_canDefault = canDefault
        Me.m_ediCanDefault = ediCanDefault
        Me.m_midevioGroupName = midevioGroupName
        Me.m_midevioGroupNameLxId = midevioGroupNameLxId
        Me.m_midevioGroupNumber = midevioGroupNumber
        Me.m_midevioGroupSequence = midevioGroupSequence
        Me.m_midevioHasDynamicLabel = midevioHasDynamicLabel
        Me.m_midevioHelpFile = midevioHelpFile
        Me.m_midevioIntelliType = midevioIntelliType
        Me.m_midevioPermitAttributeInheritance = midevioPermitAttributeInheritance
        Me.m_midevioPermitPickListDefault = midevioPermitPickListDefault
        Me.m_midevioPrintLineNumber = midevioPrintLineNumber
        Me.m_midevioPrintLineSequence = midevioPrintLineSequence
        Me.m_midevioVisible = midevioVisible
        Me.m_titanVisible = titanVisible
        Me.m_exclusionFormula = exclusionFormula
        Me.m_exclusionMask = exclusionMask
        Me.m_exclusionType = exclusionType
        Me.m_frontDescription = frontDescription
        Me.m_frontDescriptionLxId = frontDescriptionLxId
        Me.m_hiddenMask = hiddenMask
        Me.m_hiddenType = hiddenType
        Me.m_maximumValue = maximumValue
        Me.m_minimumValue = minimumValue
        Me.m_pickFormula = pickFormula
        Me.m_required = required
        Me.m_ruleCode = ruleCode
        Me.m_setFormula = setFormula
        Me.m_textLength = textLength
        Me.m_validationFormula = validationFormula
        Me.m_validEntities = validEntities
        Me.m_validGenerics = validGenerics
        Me.m_sublineDescriptionFlag = sublineDescriptionFlag

        ' A Nothing or empty rule code gives an empty array, not one empty entry, so callers can
        ' loop over RuleCodes without a null check. Split does not trim. "A,B" gives {"A","B"},
        ' "A, B" gives "B" with a leading space, and "A,,B" gives an empty middle entry.
        If String.IsNullOrEmpty(ruleCode) Then
            Me.m_ruleCodes = New String() {}
        Else
            Me.m_ruleCodes = ruleCode.Split(","c)
        End If

        ' Case-insensitive: "A" maps to All and "D" to Duplicates. Anything else, including
        ' Nothing or blank text, maps to None. AttributeDescription uses the same mapping, so keep
        ' the two in step.
        Select Case True
            Case String.Equals(Me.m_sublineDescriptionFlag, "A", StringComparison.OrdinalIgnoreCase)
                Me.m_sublineDescriptionFlagValue = EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes.All

            Case String.Equals(Me.m_sublineDescriptionFlag, "D", StringComparison.OrdinalIgnoreCase)
                Me.m_sublineDescriptionFlagValue = EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes.Duplicates

            Case Else
                Me.m_sublineDescriptionFlagValue = EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes.None
        End Select


    End Sub
#End Region '>>ends region "Constructors"

#Region "Properties"
    ''' <summary>Returns True if the Prod_Attr record is active</summary>
    Public ReadOnly Property Active() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.Active
        Get
            Return Me.m_active
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr attribute string default</summary>
    Public ReadOnly Property AttributeStringDefault() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.AttributeStringDefault
        Get
            Return Me.m_attributeStringDefault
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr attribute string length</summary>
    Public ReadOnly Property AttributeStringLength() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.AttributeStringLength
        Get
            Return Me.m_attributeStringLength
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr back description</summary>
    Public ReadOnly Property BackDescription() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.BackDescription
        Get
            Return Me.m_backDescription
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr back description lexicon id</summary>
    Public ReadOnly Property BackDescriptionLxId() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.BackDescriptionLxId
        Get
            Return Me.m_backDescriptionLxId
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr can default</summary>
    Public ReadOnly Property CanDefault() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.CanDefault
        Get
            Return Me.m_canDefault
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr description</summary>
    Public ReadOnly Property Description() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.Description
        Get
            Return Me.m_description
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr description lexicon id</summary>
    Public ReadOnly Property DescriptionLxId() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.DescriptionLxId
        Get
            Return Me.m_descriptionLxId
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr description sequence</summary>
    Public ReadOnly Property DescriptionSequence() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.DescriptionSequence
        Get
            Return Me.m_descriptionSequence
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr description spacing</summary>
    Public ReadOnly Property DescriptionSpacing() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.DescriptionSpacing
        Get
            Return Me.m_descriptionSpacing
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr can default via EDI</summary>
    Public ReadOnly Property EdiCanDefault() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.EdiCanDefault
        Get
            Return Me.m_ediCanDefault
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr midevio group name</summary>
    Public ReadOnly Property MidevioGroupName() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioGroupName
        Get
            Return Me.m_midevioGroupName
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr midevio group name lexicon id</summary>
    Public ReadOnly Property MidevioGroupNameLxId() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioGroupNameLxId
        Get
            Return Me.m_midevioGroupNameLxId
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr midevio group number</summary>
    Public ReadOnly Property MidevioGroupNumber() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioGroupNumber
        Get
            Return Me.m_midevioGroupNumber
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr midevio group sequence</summary>
    Public ReadOnly Property MidevioGroupSequence() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioGroupSequence
        Get
            Return Me.m_midevioGroupSequence
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr label is dynamic</summary>
    Public ReadOnly Property MidevioHasDynamicLabel() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioHasDynamicLabel
        Get
            Return Me.m_midevioHasDynamicLabel
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr help file</summary>
    Public ReadOnly Property MidevioHelpFile() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioHelpFile
        Get
            Return Me.m_midevioHelpFile
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr is intelli</summary>
    Public ReadOnly Property MidevioIntelliType() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioIntelliType
        Get
            Return Me.m_midevioIntelliType
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr permits attribute inheritance</summary>
    Public ReadOnly Property MidevioPermitAttributeInheritance() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioPermitAttributeInheritance
        Get
            Return Me.m_midevioPermitAttributeInheritance
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr permits pick list default</summary>
    Public ReadOnly Property MidevioPermitPickListDefault() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioPermitPickListDefault
        Get
            Return Me.m_midevioPermitPickListDefault
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr print line number</summary>
    Public ReadOnly Property MidevioPrintLineNumber() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioPrintLineNumber
        Get
            Return Me.m_midevioPrintLineNumber
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr print line sequence</summary>
    Public ReadOnly Property MidevioPrintLineSequence() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioPrintLineSequence
        Get
            Return Me.m_midevioPrintLineSequence
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr is visible</summary>
    Public ReadOnly Property MidevioVisible() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MidevioVisible
        Get
            Return Me.m_midevioVisible
        End Get
    End Property

    ''' <summary>Return True if the Prod_Attr is visible for titan</summary>
    Public ReadOnly Property TitanVisible() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.TitanVisible
        Get
            Return Me.m_titanVisible
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr exclusion formula</summary>
    Public ReadOnly Property ExclusionFormula() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ExclusionFormula
        Get
            Return Me.m_exclusionFormula
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr exclusion mask</summary>
    Public ReadOnly Property ExclusionMask() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ExclusionMask
        Get
            Return Me.m_exclusionMask
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr exclusion type</summary>
    Public ReadOnly Property ExclusionType() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ExclusionType
        Get
            Return Me.m_exclusionType
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr front description</summary>
    Public ReadOnly Property FrontDescription() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.FrontDescription
        Get
            Return Me.m_frontDescription
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr front description lexicon id</summary>
    Public ReadOnly Property FrontDescriptionLxId() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.FrontDescriptionLxId
        Get
            Return Me.m_frontDescriptionLxId
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr generic name</summary>
    Public ReadOnly Property GenericName() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.GenericName
        Get
            Return Me.m_genericName
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr hidden mask</summary>
    Public ReadOnly Property HiddenMask() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.HiddenMask
        Get
            Return Me.m_hiddenMask
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr hidden type</summary>
    Public ReadOnly Property HiddenType() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.HiddenType
        Get
            Return Me.m_hiddenType
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr id</summary>
    Public ReadOnly Property ID() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ID
        Get
            Return Me.m_id
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr maximum value</summary>
    Public ReadOnly Property MaximumValue() As Double Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MaximumValue
        Get
            Return Me.m_maximumValue
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr minimum value</summary>
    Public ReadOnly Property MinimumValue() As Double Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.MinimumValue
        Get
            Return Me.m_minimumValue
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr name</summary>
    Public ReadOnly Property Name() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.Name
        Get
            Return Me.m_name
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr pick formula</summary>
    Public ReadOnly Property PickFormula() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.PickFormula
        Get
            Return Me.m_pickFormula
        End Get
    End Property

    ''' <summary>Returns True if the Prod_Attr is required</summary>
    Public ReadOnly Property Required() As Boolean Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.Required
        Get
            Return Me.m_required
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr rule codes</summary>
    Public ReadOnly Property RuleCode() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.RuleCode
        Get
            ' The raw comma-separated text. RuleCodes holds its split form.
            Return Me.m_ruleCode
        End Get
    End Property

    ''' <summary>The rule codes.</summary>
    Public ReadOnly Property RuleCodes As String() Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.RuleCodes
        Get
            ' Returns the stored array itself, so a caller writing into it changes this
            ' attribute's RuleCodes but not RuleCode. Callers must treat it as read-only.
            Return m_ruleCodes
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr set formula</summary>
    Public ReadOnly Property SetFormula() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.SetFormula
        Get
            Return Me.m_setFormula
        End Get
    End Property

    ''' <summary>
    ''' The raw flag text as loaded. SublineDescriptionFlagValue holds the mapped enum value.
    ''' </summary>
    Public ReadOnly Property SublineDescriptionFlag As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.SublineDescriptionFlag
        Get
            Return m_sublineDescriptionFlag
        End Get
    End Property

    ''' <summary>
    '''The SublineDescriptionFlag property 
    ''' </summary>
    ''' <remarks>Grouping values for the string flag.</remarks>
    Public ReadOnly Property SublineDescriptionFlagValue As EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.SublineDescriptionFlagValue
        Get
            Return m_sublineDescriptionFlagValue
        End Get
    End Property


    ''' <summary>Returns the Prod_Attr text length</summary>
    Public ReadOnly Property TextLength() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.TextLength
        Get
            Return Me.m_textLength
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr type</summary>
    Public ReadOnly Property Type() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.Type
        Get
            Return Me.m_type
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr validation formula</summary>
    Public ReadOnly Property ValidationFormula() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ValidationFormula
        Get
            Return Me.m_validationFormula
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr entities for which the data is valid as a comma delimited list</summary>
    Public ReadOnly Property ValidEntities() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ValidEntities
        Get
            Return Me.m_validEntities
        End Get
    End Property

    ''' <summary>Returns the Prod_Attr generic names for which the attribute is valid as a comma delimited list</summary>
    Public ReadOnly Property ValidGenerics() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttribute.ValidGenerics
        Get
            Return Me.m_validGenerics
        End Get
    End Property

    ''' <summary>
    ''' Built on the first CheckIfExcluded call and then reused. Its inputs are fixed at
    ''' construction, so the cached list always matches them.
    ''' </summary>
    Private m_exclusionMasks As List(Of MaskTesting.MaskBase) = Nothing
    Public Function CheckIfExcluded(lineitem As Interfaces.Attributer.ILineItem,
                                    ByRef excludingType As String,
                                    ByRef excludingMask As String) As Boolean Implements Interfaces.Model.IAttribute.CheckIfExcluded
        ' A missing line item counts as excluded. AttributeDescription.IsValidForLineItem treats
        ' Nothing the opposite way. On this and the other early returns, excludingType and
        ' excludingMask are left as the caller passed them.
        If lineitem Is Nothing Then Return True

        ' Empty mask text skips GetMaskList and leaves the cache Nothing, so this test runs again
        ' on each call. If GetMaskList returns an empty list, that list is cached and later calls
        ' return False without rebuilding it.
        If m_exclusionMasks Is Nothing AndAlso Not String.IsNullOrEmpty(m_exclusionMask) Then m_exclusionMasks = MaskTestFunctions.GetMaskList(m_exclusionType, m_exclusionMask)
        ' With no masks, nothing excludes the attribute.
        If m_exclusionMasks Is Nothing OrElse m_exclusionMasks.Count = 0 Then Return False

        ' The ByRef values are passed on to MaskMatches unchanged.
        Return MaskTestFunctions.MaskMatches(lineitem, m_exclusionMasks, excludingType, excludingMask)
    End Function

#End Region '>>ends region "Properties"

#Region "Methods"
    ''' <summary>
    ''' Built on the first CheckIfHidden call from m_hiddenType and m_hiddenMask and then reused,
    ''' following the same rules as the exclusion cache.
    ''' </summary>
    Private m_hiddenMasks As List(Of MaskTesting.MaskBase) = Nothing
    ''' <summary>Return True if the line item contains an option that is included in the hidden mask.</summary>
    ''' <returns>True or False</returns>
    ''' <remarks>The MaskMatches function handles handling the masks.  We test for nothing to ensure
    ''' the mask has been set and that the list has been populated.</remarks>
    Public Function CheckIfHidden(lineitem As Interfaces.Attributer.ILineItem,
                                  ByRef hidingType As String,
                                  ByRef hidingMask As String) As Boolean Implements Interfaces.Model.IAttribute.CheckIfHidden
        ' A missing line item counts as hidden. hidingType and hidingMask are set only on the
        ' MaskMatches path.
        If lineitem Is Nothing Then Return True

        If m_hiddenMasks Is Nothing AndAlso Not String.IsNullOrEmpty(m_hiddenMask) Then m_hiddenMasks = MaskTestFunctions.GetMaskList(m_hiddenType, m_hiddenMask)
        If m_hiddenMasks Is Nothing OrElse m_hiddenMasks.Count = 0 Then Return False
        Return MaskTestFunctions.MaskMatches(lineitem, m_hiddenMasks, hidingType, hidingMask)
    End Function

#End Region '>>ends region "Methods"

End Class
