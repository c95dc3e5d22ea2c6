Option Explicit On
Option Infer Off
Option Strict On

Imports EltaVex.QuickQuote.Interfaces
Imports NLog

''' <summary>
''' Text option on a quote line. When the catalog data has a pick formula, the value must match
''' an option in m_options. Otherwise it is free text checked by length and by validation
''' formulas.
''' </summary>
Friend Class TextAttribute
    Inherits AttributeBase

    Private Shared ReadOnly m_logger As Logger = LogManager.GetCurrentClassLogger()

    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Constructor for Copy
    Protected Sub New(ByVal newParent As LineItem,
                      ByVal oldItem As TextAttribute)
        MyBase.New(newParent, oldItem)
        m_pickListId = oldItem.m_pickListId
        m_pickText = oldItem.m_pickText
        m_convertedValue = oldItem.m_convertedValue
        ' The defaulting flags are copied rather than recomputed. A copy keeps the source's
        ' only-value decision even when newParent runs in a different operating mode.
        m_canPickFirstValue = oldItem.m_canPickFirstValue
        m_canPickOnlyValue = oldItem.m_canPickOnlyValue
        m_hasPickFormula = oldItem.m_hasPickFormula
        If oldItem.m_options IsNot Nothing Then
            ' The options are copied with the new attribute as their owner, so the copy does
            ' not share the source's option collection.
            m_options = oldItem.m_options.Copy(Me)
        End If
    End Sub


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Constructor
    Public Sub New(ByVal parent As LineItem,
                   ByVal catalog As Interfaces.CatalogManager.ICatalog,
                   ByVal data As Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)
        ' This is fixed for the life of the object. m_options is created only when it is True,
        ' and the pick-formula paths below index m_options without a Nothing check.
        m_hasPickFormula = Not String.IsNullOrEmpty(m_data.PickFormula)
        If m_hasPickFormula Then
            m_options = New MIDEVIOOptions(m_catalog, Me)
        End If
        ' The only-value flag is computed once, from the parent's operating mode at
        ' construction. The first-value permission is worked out again each time a first
        ' value is picked.
        m_canPickFirstValue = CanPickFirstValue()
        m_canPickOnlyValue = CanPickOnlyValue()
    End Sub


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Attribute Type "T" for Text
    Public Overrides ReadOnly Property AttributeType() As String
        Get
            Return "T"
        End Get
    End Property


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Attribute Type value for Text (Used for converting to or from the data object)
    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.Text
        End Get
    End Property


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Numeric Representation of Text
    ' Data from the catalog will always be a string representation of decimal numbers
    ' or fractions like "2 1/8" or "31/32" so we'll need to convert those to decimal based on the Factor
    Public Overrides ReadOnly Property ConvertedValue() As Double
        Get
            Return m_convertedValue
        End Get
    End Property


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Options - text attributes with a pick formula have options
    Public Overrides ReadOnly Property Options() As MIDEVIOOptions
        Get
            Return Me.m_options
        End Get
    End Property


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Value for Pick Lists
    Public Overrides ReadOnly Property PickListID() As String
        Get
            Return m_pickListId
        End Get
    End Property

    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Text Value - this is the string (non response string) value
    Public Overrides ReadOnly Property Value() As String
        Get
            ' For pick attributes this returns the matched option's Setting. The response
            ' fragment and the descriptions use the raw stored value instead, which can be a
            ' set code.
            If Not m_hasBeenSet Then Return String.Empty
            If m_hasPickFormula Then
                Return Me.m_pickText
            Else
                Return m_currentValue.Value
            End If
        End Get
    End Property


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Returns Name=Value,
    Public Overrides Function GetResponseStringFragment() As String
        If Not m_hasBeenSet Then Return String.Empty
        ' Each fragment ends with a comma, as in "Width=36,". Commas are stripped from the
        ' value so it cannot be read as extra Name=Value pairs.
        Return $"{m_data.Name}={RemoveCommas(m_currentValue.Value)},"
    End Function

    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Get's the long description and ensures it's trimmed.
    ' Arguably, we may only need to trim at two points.. this comes after validations run
    ' We should have clean input.
    Public Overrides Function GetLongDescription() As String
        ' The long and short descriptions are trimmed. The response fragment is not.
        If Not AttributeContributesToLongDescription() Then Return String.Empty
        Return Trim(m_currentValue.Value)
    End Function

    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Gets the Short Description - The dimension value or the hardware selection
    Public Overrides Function GetShortDescription() As String
        Try
            If Not AttributeContributesToShortDescription() Then Return String.Empty
            Return Trim(m_currentValue.Value)
        Catch ex As Exception
            ' The exception is logged and then rethrown with Throw, which keeps the original
            ' stack trace.
            m_logger.ErrorException("An unexpected error occurred while getting the short description.", ex)
            Throw
        End Try
    End Function


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Set Value - handles all the different setting types - called from Switchboard (SetAttributeValue and SetStringValue)
    ' Returns boolean - true for attribute set and validated
    Public Overrides Function TrySetValueSpecific(ByVal attrValue As AttributeValue) As Boolean
        If Me.m_hasPickFormula Then
            ' Has Pick Formula
            If String.IsNullOrEmpty(attrValue.Value) Then Return False
            ' Reset the attribute (clear out any stored values)
            Reset()
            ' The value is looked up first through the collection indexer, then by Setting.
            ' Either a code or a display setting is accepted.
            Dim midevioOption As MIDEVIOOption = m_options(attrValue.Value)
            If midevioOption Is Nothing Then
                midevioOption = m_options.FindOptionBySetting(attrValue.Value)
            End If
            Dim validValue As Boolean = True
            If midevioOption Is Nothing Then
                ' MIDEVIO Option not found metion if invalid and active/visible
                If m_data.Active AndAlso Not CheckIfExcluded() Then
                    validValue = False
                End If
            End If
            If Not validValue Then
                m_logger.Debug("Invalid value setting for a pick-type attribute. (Description:{0}, Name:{1}, Value:{2})", GetDescription(), m_data.Name, attrValue.Value)
                Return False
            End If
            ' The comparison ignores case, so a change only in letter case does not mark the
            ' parent dirty. With no previous value the parent is always notified.
            If m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase) Then
                ' If the incoming and outgoing values aren't the same we need to push the values up to the parent
                m_parent.AddDirtyAttribute(Me)
            End If
            m_currentValue = attrValue.Copy()
            If midevioOption IsNot Nothing Then
                ' Should be the expected value
                m_pickText = midevioOption.Setting
            Else
                ' Will not be officially valid though
                m_pickText = attrValue.Value
            End If
            m_hasBeenSet = True
            Return True
        End If

        ' Does not have a pick formula
        ' Reset the attribute (clear out any stored values)
        Reset()
        If m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase) Then
            ' If the incoming and outgoing values aren't the same we need to push the values up to the parent
            m_parent.AddDirtyAttribute(Me)
        End If
        m_currentValue = attrValue.Copy()
        ' A Factor of 1 or less, including 0, leaves the number undivided, so there is no
        ' division by zero. For example, a converted 34 with Factor 16 gives 2.125.
        ' Pick-formula values never reach this conversion.
        If Me.Factor > 1 Then
            m_convertedValue = ConvertValueToDecimalValue(attrValue.Value) / Me.Factor
        Else
            m_convertedValue = ConvertValueToDecimalValue(attrValue.Value)
        End If
        m_hasBeenSet = True
        Return True
    End Function


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Clear value
    Public Overrides Sub Reset(ByVal clearValue As Boolean)
        ' The pick text and converted value are cleared only when clearValue is True. Other
        ' stored state is left to the base class.
        If clearValue Then
            m_pickText = String.Empty
            m_convertedValue = 0
        End If
        MyBase.Reset(clearValue)
    End Sub


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' The following set of functions determine at point in time, the ability to set a default value.
    ' Determine if the attribute is capable of defaulting.
    ' For text attributes, this is only valid if it's MIDEVIO InitCanDefault is true and it has an IsOptional pick formula.
    Private Function CanPickFirstValue() As Boolean
        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.Normal, OperatingModes.Mod
                ' It can if MIDEVIOPermitPickListDefault is set and there is more than one option or if it's optional.
                If m_data.MidevioPermitPickListDefault Then
                    ' If the specials rules says we can pick a default value
                    If m_catalog.SpecialRules.PermitPickListDefault(Me) Then
                        Return True
                    End If
                End If
                ' If Mass Change is Active
                ' If it's invalid and params say to consider setting the value or if empty.
                If AttributerProperty.AttributerEngine.MassChangeIsActive AndAlso
                   Not m_isValid Then Return True
                Return False
            Case OperatingModes.Ledger
                ' Ledger mode defers entirely to the catalog's CanDefault flag.
                Return m_data.CanDefault
            Case OperatingModes.EDI
                ' EDI no
                Return False
            Case Else
                Return False
        End Select
    End Function


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Can this attribute pick its only value.
    ' ***The oldest version of the attributer did not allow this option.
    Private Function CanPickOnlyValue() As Boolean
        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.Normal, OperatingModes.Mod
                ' Non ledger we default it
                Return True
            Case OperatingModes.Ledger
                ' Ledger we default it
                Return True
            Case OperatingModes.EDI
                ' In EDI we don't automatically select a picklist - unless its midevio InitCanDefault is true.
                Return m_data.EdiCanDefault
            Case Else
                Return False
        End Select
    End Function


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' This will try to set the first valid value into the attribute or
    ' at the very least it will set the last known user choice of value.
    Protected Overrides Function TrySetFirstValue() As Boolean

        ' If in an exclusion state, there is no value to set.
        If m_isExcluded Then Return False

        ' Just need to assign the values
        If m_options Is Nothing Then Return False

        ' Check the possible values in case one of them can be taken
        Dim tempValue As AttributeValue = m_possibleValues.Find(OperatorTypes.Equal, PrecedenceTypes.BestGuess)
        If tempValue IsNot Nothing Then
            ' Outside Normal and Mod, a found possible value ends the search and reports True
            ' even if it did not validate. List options never replace it.
            If TrySetValue(tempValue) AndAlso m_isValid Then Return True
            If Not (m_parent.Settings.OperatingMode = OperatingModes.Normal OrElse
                    m_parent.Settings.OperatingMode = OperatingModes.Mod) Then Return True
        End If

        ' Taking the first enabled option is tried before the single-option rule, at BestGuess
        ' precedence. The single-option rule below uses Default precedence and needs exactly
        ' one enabled option.
        If CanPickFirstValue() AndAlso m_options.EnabledOptions.Count > 0 Then
            ' Attribute can pick its first value
            SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.Equal, MIDEVIOValueSetBy.PropagateUp, PrecedenceTypes.BestGuess, String.Empty)
            If m_isValid Then Return True
        End If
        If m_canPickOnlyValue Then
            ' Attribute can pick its only value
            If m_options.EnabledOptions.Count = 1 Then
                SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.Equal, MIDEVIOValueSetBy.PropagateUp, PrecedenceTypes.Default, String.Empty)
                If m_isValid Then Return True
            End If
        End If
        Return False
    End Function


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' This is called when an attribute is Set and when the parent is asking if it's valid. Custom options for MIDEVIO
    Protected Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
        Dim isValid As Boolean = True

        If m_hasBeenSet Then
            ' It is always a length check for a text value
            If m_currentValue.Value.Length > m_data.TextLength Then
                errorMessage = $"The length of the value must be less than or equal to {m_data.TextLength}."
                Return False
            End If

            If m_currentValue.Value.Length < m_data.MinimumValue Then
                errorMessage = $"The length of the value must be greater than or equal to {m_data.MinimumValue}."
                Return False
            End If
        Else
            ' Unset but enabled is always invalid. Only pick attributes supply a message here.
            ' Otherwise errorMessage keeps whatever the caller passed in.
            If m_isEnabled Then
                ' Not set and enabled -  set the error message
                If m_hasPickFormula Then
                    ' Pick formula - select an option? :)
                    errorMessage = My.Resources.I18nMIDEVIOAttribute.PleaseSelectAValueFromTheList
                End If
                Return False
            End If
            ' Not set but not enabled - can't be an error
            Return True
        End If

        ' Has been set - is the value valid
        If m_hasPickFormula Then
            ' Here the lookup is by SetCode, then by Setting, unlike the indexer used when
            ' setting. A disabled option fails with the same message as a missing one.
            Dim midevioOption As MIDEVIOOption = m_options.FindOptionBySetCode(m_currentValue.Value)
            If midevioOption Is Nothing Then midevioOption = m_options.FindOptionBySetting(m_currentValue.Value)
            If midevioOption Is Nothing Then
                ' Not a valid option
                isValid = False
                errorMessage = My.Resources.I18nMIDEVIOAttribute.ThePreviouslySelectedOptionIsNoLongerAvailable
            ElseIf Not midevioOption.IsEnabled Then
                ' Option is not enabled
                isValid = False
                errorMessage = My.Resources.I18nMIDEVIOAttribute.ThePreviouslySelectedOptionIsNoLongerAvailable
            ElseIf Not m_isExcluded AndAlso Not String.IsNullOrEmpty(m_data.ValidationFormula) Then
                ' The pick branch validates m_respStrValue, while the free-text branch
                ' validates m_currentValue.Value. An empty result from the formula means
                ' valid.
                errorMessage = m_parent.RunTextValidationFormulas(m_respStrValue, m_data.ValidationFormula)
                isValid = String.IsNullOrEmpty(errorMessage)
            End If
        Else
            If Not m_isExcluded AndAlso Not String.IsNullOrEmpty(m_data.ValidationFormula) Then
                ' Run the text validation formulas if the attribute is not excluded
                errorMessage = m_parent.RunTextValidationFormulas(m_currentValue.Value, m_data.ValidationFormula)
                isValid = String.IsNullOrEmpty(errorMessage)
            End If
        End If

        Return isValid
    End Function

    Public Overrides Function Copy(ByVal newParent As LineItem) As AttributeBase
        Try
            Return New TextAttribute(newParent, Me)
        Catch
            Throw
        End Try
    End Function

    Public Overrides Function GetTitanEnhancedFullDescription() As String
        If Not m_hasBeenSet Then Return String.Empty
        Return m_currentValue.Value
    End Function

    Public Overrides Function GetTitanEnhancedShortDescription() As String
        ' The short, brief, tag and customer variants all return the same text as
        ' GetTitanFullDescription.
        Return GetTitanFullDescription()
    End Function

    Public Overrides Function GetTitanEnhancedBriefDescription() As String
        Return GetTitanFullDescription()
    End Function

    Public Overrides Function GetTitanEnhancedTagDescription() As String
        Return GetTitanFullDescription()
    End Function

    Public Overrides Function GetTitanEnhancedCustomerDescription() As String
        Return GetTitanFullDescription()
    End Function


    ' *************************************************************************************************
    ' *************************************************************************************************
    ' Called from the base class function with the same name.
    Protected Overrides Function CheckIfSkippableSpecific(ByRef skipReason As String) As Boolean
        ' Not skippable if there is no pick formula
        If String.IsNullOrEmpty(MyBase.PickFormula) Then
            skipReason = String.Empty
            Return False
        End If

        ' Load the picklist
        m_pickListId = LoadPickList(m_options, True, False)
        ' An attribute whose list is empty, or has no enabled options, is skipped with a
        ' reason. Without a pick formula it is never skippable.
        If m_options Is Nothing OrElse m_options.Count = 0 Then
            skipReason = "No options"
            Return True
        End If
        If m_options.EnabledOptions.Count = 0 Then
            skipReason = "No enabled options"
            Return True
        End If

        ' Not skippable
        skipReason = String.Empty
        Return False
    End Function

    Protected Overrides Function CheckIfExcludedSpecific(ByRef reason As String) As Boolean
        ' If there is a pick formula and no enabled options - this text attribute is excluded
        If m_options Is Nothing OrElse m_options.EnabledOptions.Count > 0 Then Return False
        reason = "no valid options"
        Return True
    End Function


    Protected m_pickListId As String = String.Empty
    Protected m_options As MIDEVIOOptions = Nothing
    Private m_pickText As String = String.Empty
    Private m_convertedValue As Double = 0.0
    ''' <summary>
    ''' These are set only in the two constructors.
    ''' </summary>
    Private ReadOnly m_canPickFirstValue As Boolean
    Private ReadOnly m_canPickOnlyValue As Boolean
    Private ReadOnly m_hasPickFormula As Boolean

    Protected Overrides ReadOnly Property IOptions As Interfaces.Attributer.IOptionCollection
        Get
            Return m_options
        End Get
    End Property
End Class
