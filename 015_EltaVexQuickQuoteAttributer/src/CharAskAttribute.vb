Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports NLog

''' <summary>
''' Free-text attribute. The text is kept as entered, and a numeric form of it is kept in
''' m_convertedValue. The text length is checked against the catalog's AttributeStringLength in
''' CheckIfValidSpecific.
''' </summary>
Friend Class CharAskAttribute

    Inherits AttributeBase

    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

    Private m_convertedValue As Double = 0

    ''' <summary>
    ''' Used by Copy. m_convertedValue belongs only to this class, so it is carried over here next
    ''' to the base copy.
    ''' </summary>
    Protected Sub New(newParent As LineItem, oldItem As CharAskAttribute)
        MyBase.New(newParent, oldItem)

        m_convertedValue = oldItem.m_convertedValue
    End Sub

    Public Sub New(parent As LineItem, catalog As ICatalog, data As EltaVex.QuickQuote.Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)
    End Sub

    Public Overrides ReadOnly Property AttributeType As String
        Get
            Return "C"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.CharAskAttribute
        End Get
    End Property

    Public Overrides ReadOnly Property ConvertedValue As Double
        Get
            Return m_convertedValue
        End Get
    End Property

    ''' <summary>
    ''' Returns False for this type. The length check against AttributeStringLength is done in
    ''' CheckIfValidSpecific instead.
    ''' </summary>
    Protected Overrides Function AttributeStringLengthIsLimited() As Boolean
        Return False
    End Function

    Public Overrides Function GetResponseStringFragment() As String
        If (m_hasBeenSet) Then
            ' Writes two comma-terminated entries for the same name, "Name?=value,Name=value,".
            ' The value goes through RemoveCommas because the entries are separated by commas.
            Return String.Format("{0}?={1},{0}={1},", m_data.Name, RemoveCommas(m_currentValue.Value))
        End If

        ' An attribute that was never set adds nothing to the response string.
        Return String.Empty
    End Function

    Public Overrides Function GetLongDescription() As String
        If (Not AttributeContributesToLongDescription()) Then
            Return String.Empty
        End If

        ' The ordinal comparison matches only a literal trailing "#".
        If (m_attributeStringValue.EndsWith("#", StringComparison.Ordinal)) Then
            'If this is a hidden attribute, then don't include it in the description
            Return String.Empty
        Else
            Return Trim(m_currentValue.Value)
        End If
    End Function

    Public Overrides Function GetShortDescription() As String
        Try
            If (Not AttributeContributesToShortDescription()) Then
                Return String.Empty
            Else
                Return Trim(m_currentValue.Value)
            End If
        Catch ex As Exception
            'Report any errors
            m_logger.ErrorException("An unexpected error occurred while getting the short description.", ex)
            Throw
        End Try
    End Function

    Public Overrides Sub Reset(clearValue As Boolean)
        If clearValue Then
            m_convertedValue = 0
        End If

        MyBase.Reset(clearValue)
    End Sub

    Public Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' The parent is marked dirty only when the value really changes, ignoring case. If only
        ' the letter case changes, nothing is marked dirty, but the new casing is still stored
        ' below.
        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        ' Reset has to run before the new value is stored, so that whatever it clears cannot wipe
        ' out the value set below.
        Reset()

        m_currentValue = attrValue.Copy()

        m_hasBeenSet = True

        ' ConvertedValue returns this number until Reset(True) sets it back to 0.
        m_convertedValue = ConversionFunctions.ConvertValueToDecimalValue(m_currentValue.Value)

        Return True
    End Function

    Protected Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
        'The logic to validate the values
        Dim valid As Boolean = True

        ' The length is checked first, and the formula runs only if the length passed. The formula
        ' gets Val of the text, which is its leading number: "12abc" gives 12 and "abc" gives 0.
        If (m_hasBeenSet = False) Then
            'If we haven't been set, then we're only invalid if we're enabled
            valid = Not m_isEnabled
        Else
            'The length of the string attribute cannot exceed the attribute string length
            If (Len(m_currentValue.Value) > m_data.AttributeStringLength) Then
                errorMessage = String.Format(My.Resources.I18nMIDEVIOAttribute.TheMaximumLengthAllowedForThisAttributeIs_0,
                    m_data.AttributeStringLength)
                valid = False
            End If

            'If we're excluded, or, we don't have a validation formula to evaluate, 
            'then we automatically pass validation
            If (valid AndAlso Not m_isExcluded AndAlso Not String.IsNullOrEmpty(m_data.ValidationFormula)) Then
                'Evaluate the Validate formula to determine if it passes
                valid = RunValidationDotP(Val(m_currentValue.Value), errorMessage)
            End If
        End If

        Return valid
    End Function

    Protected Overrides Function CheckIfVisibleSpecific() As Boolean
        'When we're not enabled, and we are not set,
        'then we aren't visible
        If (m_isEnabled = False AndAlso m_hasBeenSet = False) Then
            Return False
        End If

        If (m_isExcluded) Then
            'If our catalog options states don't show excluded attributes, then don't show it
            If (m_catalog.CatalogConfig.ExcludedAttributesInvisible = True) Then
                Return False
            End If

            'Determine if we were set by a method that dictates if it should be invisible
            'even if it wasn't being configured by the catalog options value stated above
            Select Case m_currentValue.ValueSetByType
                ' These cases are left empty on purpose. They fall through to Return True, so an
                ' excluded value that came from a default, the user or a combo stays visible.
                Case MIDEVIOValueSetBy.MIDEVIODefault,
                     MIDEVIOValueSetBy.User,
                     MIDEVIOValueSetBy.ComboChange,
                     MIDEVIOValueSetBy.ComboChoiceDefault
                Case Else
                    'All other value changers allow invisibility
                    Return False
            End Select
        End If

        'IT'S ALIVE!
        Return True
    End Function

    Public Overrides Function Copy(newParent As LineItem) As AttributeBase
        Try
            Return New CharAskAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Protected Overrides ReadOnly Property PadAttributeString As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' All five enhanced descriptions return the raw value untrimmed. GetShortDescription and
    ''' GetLongDescription trim it.
    ''' </summary>
    Public Overrides Function GetTitanEnhancedFullDescription() As String
        If (m_hasBeenSet) Then
            Return m_currentValue.Value
        Else
            Return String.Empty
        End If
    End Function

    Public Overrides Function GetTitanEnhancedShortDescription() As String
        Return GetTitanEnhancedFullDescription()
    End Function

    Public Overrides Function GetTitanEnhancedBriefDescription() As String
        Return GetTitanEnhancedFullDescription()
    End Function

    Public Overrides Function GetTitanEnhancedTagDescription() As String
        Return GetTitanEnhancedFullDescription()
    End Function

    Public Overrides Function GetTitanEnhancedCustomerDescription() As String
        Return GetTitanEnhancedFullDescription()
    End Function
End Class
