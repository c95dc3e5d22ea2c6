' Read-only attribute definition: identity and type, value limits and defaults, descriptions with
' LxId numbers, group and print placement, and exclusion, hiding, validation, pick and set
' formulas. Two checks test a line item against the exclusion and hiding rules and hand back the
' matching type and mask.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model

    Public Interface IAttribute
        ReadOnly Property Active() As Boolean
        ReadOnly Property AttributeStringDefault() As String
        ReadOnly Property AttributeStringLength() As Integer
        ReadOnly Property BackDescription() As String
        ReadOnly Property BackDescriptionLxId() As Integer

        ''' <summary>
        ''' Returns a Boolean and, through the ByRef arguments, the excluding type and mask;
        ''' CheckIfHidden has the same shape for hiding.
        ''' </summary>
        Function CheckIfExcluded(ByVal lineitem As Attributer.ILineItem, ByRef excludingType As String, ByRef excludingMask As String) As Boolean
        Function CheckIfHidden(ByVal lineitem As Attributer.ILineItem, ByRef hidingType As String, ByRef hidingMask As String) As Boolean

        ReadOnly Property CanDefault() As Boolean


        ReadOnly Property Description() As String
        ''' <summary>
        ''' Description, FrontDescription, BackDescription and MidevioGroupName each have an Integer
        ''' LxId beside them.
        ''' </summary>
        ReadOnly Property DescriptionLxId() As Integer
        ReadOnly Property DescriptionSequence() As Integer

        ReadOnly Property DescriptionSpacing() As String
        ''' <summary>
        ''' EdiCanDefault is a flag separate from CanDefault.
        ''' </summary>
        ReadOnly Property EdiCanDefault() As Boolean
        ReadOnly Property MidevioGroupName() As String
        ReadOnly Property MidevioGroupNameLxId() As Integer
        ReadOnly Property MidevioGroupNumber() As Integer
        ReadOnly Property MidevioGroupSequence() As Integer

        ReadOnly Property MidevioHasDynamicLabel() As Boolean
        ReadOnly Property MidevioHelpFile() As String
        ReadOnly Property MidevioIntelliType() As Boolean
        ReadOnly Property MidevioPermitAttributeInheritance() As Boolean

        ReadOnly Property MidevioPermitPickListDefault() As Boolean

        ReadOnly Property MidevioPrintLineNumber() As Integer
        ReadOnly Property MidevioPrintLineSequence() As Integer

        ReadOnly Property MidevioVisible() As Boolean
        ReadOnly Property ExclusionFormula() As String
        ReadOnly Property ExclusionMask() As String
        ReadOnly Property ExclusionType() As String

        ReadOnly Property FrontDescription() As String
        ReadOnly Property FrontDescriptionLxId() As Integer
        ReadOnly Property GenericName() As String
        ReadOnly Property HiddenMask() As String
        ReadOnly Property HiddenType() As String

        ReadOnly Property ID() As Integer
        ''' <summary>
        ''' MinimumValue and MaximumValue are Double, unlike TextLength and AttributeStringLength,
        ''' which are Integer.
        ''' </summary>
        ReadOnly Property MaximumValue() As Double

        ReadOnly Property MinimumValue() As Double

        ReadOnly Property Name() As String

        ReadOnly Property PickFormula() As String
        ReadOnly Property Required() As Boolean
        ''' <summary>
        ''' RuleCode holds one string while RuleCodes holds an array.
        ''' </summary>
        ReadOnly Property RuleCode() As String
        ReadOnly Property RuleCodes() As String()

        ReadOnly Property TextLength() As Integer


        ReadOnly Property SetFormula() As String


        ReadOnly Property SublineDescriptionFlag() As String

        ''' <summary>
        ''' Beside the String SublineDescriptionFlag, exposes a SublineAttributeDescriptionTypes
        ''' value.
        ''' </summary>
        ReadOnly Property SublineDescriptionFlagValue() As SublineAttributeDescriptionTypes

        ReadOnly Property TitanVisible() As Boolean

        ReadOnly Property ValidationFormula() As String

        ' This property does not come from the DB.  It is set in attributer.ConstructAttribute
        ReadOnly Property ValidEntities() As String
        ''' <summary>
        ''' Like ValidEntities, a single String rather than an array.
        ''' </summary>
        ReadOnly Property ValidGenerics() As String

        ReadOnly Property Type() As String

    End Interface
End Namespace
