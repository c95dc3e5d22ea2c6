' Defines a description rule for an attribute on a generic: print line and sequence, front and
' back texts, a formula, String fields for description type, spacing type and subline flag beside
' enum-typed members of like names, and a check against a line item. Also declares the spacing
' enum.
Namespace Interfaces.Model

    Public Interface IAttributeDescription
        ReadOnly Property GenericName() As String
        ReadOnly Property AttributeName() As String
        ReadOnly Property DescriptionType() As String
        ReadOnly Property PrintLine() As Integer
        ReadOnly Property PrintSequence() As Integer
        ReadOnly Property SublineDescriptionFlag() As String
        ReadOnly Property FrontDescription() As String
        ReadOnly Property BackDescription() As String
        ReadOnly Property SpacingType() As String
        ReadOnly Property Formula() As String
        ReadOnly Property DescriptionTypeValue() As AttributeDescriptionTypes
        ReadOnly Property SpacingTypeValue() As AttributeDescriptionSpacingTypes
        ReadOnly Property SublineDescriptionFlagValue() As SublineAttributeDescriptionTypes

        Function IsValidForLineItem(ByVal lineitem As Attributer.ILineItem) As Boolean
    End Interface

    Public Enum AttributeDescriptionSpacingTypes
        None
        After
        Before
        Both
        ' Further names that the other parts use.
        SpaceBefore = Before
        ''' <summary>
        ''' The alias names share the values of Before, Both and After, so converting Both back to a
        ''' name may give either Both or SpaceBeforeAndAfter.
        ''' </summary>
        SpaceBeforeAndAfter = Both
        SpaceAfter = After
    End Enum

End Namespace
