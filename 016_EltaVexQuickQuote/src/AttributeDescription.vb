''' <summary>
''' Holds one attribute description record behind IAttributeDescription. The constructor stores
''' every raw value and turns three single-letter codes into enum values, so callers can read either
''' the raw string or its parsed form. IsValidForLineItem decides whether the description applies to
''' a line item. On its first call with a non-empty exclusion mask it builds a mask list from the
''' exclusion type and mask through MaskTestFunctions.GetMaskList and caches it. From then on it
''' tests line items against that cached list.
''' </summary>
Public Class AttributeDescription
    Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription

#Region "Fields"
    Private m_dataManager As Interfaces.ProductCatalogs.IDataManager

    Private m_genericName As String
    Private m_attributeName As String
    Private m_descriptionType As String
    Private m_printLine As Integer
    Private m_printSequence As Integer
    Private m_sublineDescriptionFlag As String
    Private m_frontDescription As String
    Private m_backDescription As String
    Private m_spacingType As String
    Private m_formula As String
    Private m_exclusionType As String
    Private m_exclusionMask As String

    Private m_descriptionTypeValue As EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionTypes
    Private m_spacingTypeValue As EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes
    Private m_sublineDescriptionFlagValue As EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes

#End Region '>>ends region "Fields"

#Region "Constructors"
    Public Sub New(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal genericName As String, ByVal attributeName As String, ByVal descriptionType As String, ByVal printLine As Integer, ByVal printSequence As Integer, ByVal sublineDescriptionFlag As String, ByVal frontDescription As String, ByVal backDescription As String, ByVal spacingType As String, ByVal formula As String, ByVal exclusionType As String, ByVal exclusionMask As String)
        m_dataManager = dataManager

        Me.m_genericName = genericName
        Me.m_attributeName = attributeName
        Me.m_descriptionType = descriptionType
        Me.m_printLine = printLine
        Me.m_printSequence = printSequence
        Me.m_sublineDescriptionFlag = sublineDescriptionFlag
        Me.m_frontDescription = frontDescription
        Me.m_backDescription = backDescription
        Me.m_spacingType = spacingType
        Me.m_formula = formula
        Me.m_exclusionType = exclusionType
        Me.m_exclusionMask = exclusionMask

        ' Description type codes compare ordinally and ignore case, so "s" gives Short just like
        ' "S". Any other value, including Nothing or an empty string, lands on NotSet because
        ' String.Equals returns False against each literal.
        Select Case True
            Case String.Equals(Me.m_descriptionType, "F", StringComparison.OrdinalIgnoreCase)
                Me.m_descriptionTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionTypes.Full

            Case String.Equals(Me.m_descriptionType, "S", StringComparison.OrdinalIgnoreCase)
                Me.m_descriptionTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionTypes.[Short]

            Case String.Equals(Me.m_descriptionType, "B", StringComparison.OrdinalIgnoreCase)
                Me.m_descriptionTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionTypes.Brief

            Case Else
                Me.m_descriptionTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionTypes.NotSet
        End Select

        ' Spacing codes map A to After, F to Before, B to Both and N to None, so Before comes from
        ' F, not B. Unknown, empty or Nothing codes fall back to Both, so a missing code behaves
        ' exactly like "B".
        Select Case True
            Case String.Equals(Me.m_spacingType, "A", StringComparison.OrdinalIgnoreCase)
                Me.m_spacingTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes.After

            Case String.Equals(Me.m_spacingType, "F", StringComparison.OrdinalIgnoreCase)
                Me.m_spacingTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes.Before

            Case String.Equals(Me.m_spacingType, "B", StringComparison.OrdinalIgnoreCase)
                Me.m_spacingTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes.Both

            Case String.Equals(Me.m_spacingType, "N", StringComparison.OrdinalIgnoreCase)
                Me.m_spacingTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes.[None]

            Case Else
                Me.m_spacingTypeValue = EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes.Both
        End Select

        ' Same subline mapping as the Attribute class: A gives All, D gives Duplicates, and every
        ' other value, Nothing included, gives None.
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
    ''' <summary>
    ''' The Attribute Name property (read-only)
    ''' </summary>
    Public ReadOnly Property AttributeName() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.AttributeName
        Get
            Return Me.m_attributeName
        End Get
    End Property

    ''' <summary>
    ''' The Back Description property (read-only)
    ''' </summary>
    Public ReadOnly Property BackDescription() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.BackDescription
        Get
            Return Me.m_backDescription
        End Get
    End Property

    ''' <summary>
    ''' The Description Type property (read-only)
    ''' </summary>
    Public ReadOnly Property DescriptionType() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.DescriptionType
        Get
            ' Raw code exactly as passed in, with its case unchanged; DescriptionTypeValue holds
            ' the parsed enum.
            Return Me.m_descriptionType
        End Get
    End Property

    ''' <summary>
    '''The Description Type property 
    ''' </summary>
    ''' <remarks>Grouping values for the string flag.</remarks>
    Public ReadOnly Property DescriptionTypeValue As EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionTypes Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.DescriptionTypeValue
        Get
            Return m_descriptionTypeValue
        End Get
    End Property

    ''' <summary>
    ''' The Formula property (read-only)
    ''' </summary>
    Public ReadOnly Property Formula() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.Formula
        Get
            Return Me.m_formula
        End Get
    End Property

    ''' <summary>
    ''' The Front Description property (read-only)
    ''' </summary>
    Public ReadOnly Property FrontDescription() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.FrontDescription
        Get
            Return Me.m_frontDescription
        End Get
    End Property

    ''' <summary>
    ''' The Generic Name property (read-only)
    ''' </summary>
    Public ReadOnly Property GenericName() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.GenericName
        Get
            Return Me.m_genericName
        End Get
    End Property

    ''' <summary>
    ''' The Print Line property (read-only)
    ''' </summary>
    Public ReadOnly Property PrintLine() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.PrintLine
        Get
            Return Me.m_printLine
        End Get
    End Property

    ''' <summary>
    ''' The Print Sequence property (read-only)
    ''' </summary>
    Public ReadOnly Property PrintSequence() As Integer Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.PrintSequence
        Get
            Return Me.m_printSequence
        End Get
    End Property

    ''' <summary>
    ''' The Spacing Type property (read-only)
    ''' </summary>
    Public ReadOnly Property SpacingType() As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.SpacingType
        Get
            Return Me.m_spacingType
        End Get
    End Property

    ''' <summary>
    '''The Spacing Type property 
    ''' </summary>
    ''' <remarks>Grouping values for the string flag.</remarks>
    Public ReadOnly Property SpacingTypeValue As EltaVex.QuickQuote.Interfaces.Model.AttributeDescriptionSpacingTypes Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.SpacingTypeValue
        Get
            Return m_spacingTypeValue
        End Get
    End Property

    ''' <summary>
    ''' Raw subline code as passed in; SublineDescriptionFlagValue gives its parsed form.
    ''' </summary>
    Public ReadOnly Property SublineDescriptionFlag As String Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.SublineDescriptionFlag
        Get
            Return m_sublineDescriptionFlag
        End Get
    End Property

    ''' <summary>
    '''The Subline Description Flag property 
    ''' </summary>
    ''' <remarks>Grouping values for the string flag.</remarks>
    Public ReadOnly Property SublineDescriptionFlagValue As EltaVex.QuickQuote.Interfaces.Model.SublineAttributeDescriptionTypes Implements EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription.SublineDescriptionFlagValue
        Get
            Return m_sublineDescriptionFlagValue
        End Get
    End Property
#End Region '>>ends region "Properties"

#Region "Methods"
    ''' <summary>
    ''' Cache of parsed exclusion masks. It stays Nothing until IsValidForLineItem first runs with a
    ''' non-empty exclusion mask. After that it is never rebuilt, even when GetMaskList returned an
    ''' empty list, because the build only happens while the field is Nothing.
    ''' </summary>
    Private m_masks As List(Of MaskTesting.MaskBase) = Nothing
    ''' <summary>
    ''' Calculates and returns whether this Attribute Description applies to the supplied LineItem
    ''' </summary>
    Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.IAttributeDescription.IsValidForLineItem
        ' A missing line item is treated as valid, so the description applies when there is
        ' nothing to test.
        If lineitem Is Nothing Then Return True

        ' Builds the list at most once per instance; a null or empty mask skips the build and
        ' leaves the field Nothing.
        If m_masks Is Nothing AndAlso Not String.IsNullOrEmpty(m_exclusionMask) Then m_masks = MaskTestFunctions.GetMaskList(m_exclusionType, m_exclusionMask)

        ' With no usable masks the answer depends only on the mask text. A null, empty or
        ' whitespace-only mask means no exclusion, so the result is True, while a mask with
        ' visible text that yields no masks returns False. For example, mask "   " passes the
        ' empty check above, and if GetMaskList gives back nothing usable, this line still returns
        ' True because the text is whitespace.
        If m_masks Is Nothing OrElse m_masks.Count = 0 Then Return String.IsNullOrWhiteSpace(m_exclusionMask)

        ' Valid only when no mask matches, the reverse sense of Attribute.CheckIfExcluded, which
        ' returns True on a match; this call does not ask MaskMatches for the matching type or
        ' mask.
        Return Not MaskTestFunctions.MaskMatches(lineitem, m_masks)
    End Function

#End Region '>>ends region "Methods"

End Class
