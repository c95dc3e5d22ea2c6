Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports NLog

''' <summary>
''' Single-choice pick list. The stored value is the option code or setting that was given, while
''' Value shows the matched option's Setting.
''' </summary>
Friend Class PickAttribute
  Inherits AttributeBase

  Private Shared ReadOnly m_logger As Logger = NLog.LogManager.GetCurrentClassLogger
  Private m_pickListId As String = String.Empty
  Private m_options As MIDEVIOOptions = Nothing
  Private m_pickText As String = String.Empty
  Private m_previousEnabledState As Boolean = False
  ''' <summary>
  ''' Nothing for a Double is 0, so an unset converted value reads as 0.
  ''' </summary>
  Private m_convertedValue As Double = Nothing


  Protected Sub New(ByVal newParent As LineItem, ByVal oldItem As PickAttribute)
    MyBase.New(newParent, oldItem)
    m_pickListId = oldItem.m_pickListId
    m_pickText = oldItem.m_pickText
    m_previousEnabledState = oldItem.m_previousEnabledState
    m_convertedValue = oldItem.m_convertedValue
    m_canPickFirstValue = oldItem.m_canPickFirstValue
    m_canPickOnlyValue = oldItem.m_canPickOnlyValue

    'Copy the options
    m_options = oldItem.m_options.Copy(Me)
  End Sub

  Public Sub New(ByVal parent As LineItem, ByVal catalog As ICatalog, ByVal data As Interfaces.Model.IAttribute)
    MyBase.New(parent, catalog, data)
    m_options = New MIDEVIOOptions(m_catalog, Me)

    'We set these variables now so they don't have to be recalculated during a quote session (quotes are long transactions).
    ' The first-value permission is worked out again each time a first value is picked.
    m_canPickFirstValue = CanPickFirstValue()
    m_canPickOnlyValue = CanPickOnlyValue()
  End Sub
  Public Overrides ReadOnly Property AttributeType() As String
    Get
      Return "P"
    End Get
  End Property

  Public Overrides ReadOnly Property AttributeTypeValue() As AttributeTypeValues
    Get
      Return AttributeTypeValues.PickAttr
    End Get
  End Property

  Public Overrides ReadOnly Property ConvertedValue() As Double
    Get
      Return m_convertedValue
    End Get
  End Property

  Public Overrides ReadOnly Property Options() As MIDEVIOOptions
    Get
      Return m_options
    End Get
  End Property

  Protected Overrides ReadOnly Property IOptions() As IOptionCollection
    Get
      Return m_options
    End Get
  End Property

  Public Overrides ReadOnly Property PickListID() As String
    Get
      Return m_pickListId
    End Get
  End Property

  Public Overrides ReadOnly Property Value() As String
    Get
      ' Value is empty until set. After that it is the option Setting, or the raw value when no
      ' option matched.
      If m_hasBeenSet Then
        Return m_pickText
      Else
        Return String.Empty
      End If
    End Get
  End Property

  Public Overrides Function GetResponseStringFragment() As String
    If m_hasBeenSet Then
      ' The stored value is written as is; commas are not removed here, unlike the multi-pick
      ' fragments.
      Return String.Format("{0}={1},", m_data.Name, m_currentValue.Value)
    Else
      Return String.Empty
    End If
  End Function

  Public Overrides Function GetShortDescription() As String
    If Not AttributeContributesToShortDescription() Then
      Return String.Empty
    End If
    Dim opt As MIDEVIOOption = Nothing
    ' A stored value that is not an option key, such as one that matched only by Setting, gives
    ' an empty description.
    If Not m_options.TryGetValue(m_currentValue.Value, opt) Then
      Return String.Empty
    End If
    Return Trim(opt.ShortDescription)
  End Function

  Public Overrides Function GetLongDescription() As String
    If Not AttributeContributesToLongDescription() Then
      Return String.Empty
    End If

    Dim value As String = m_currentValue.Value
    If String.IsNullOrEmpty(value) Then
      Return String.Empty
    End If

    'Try getting the option.
    Dim opt As MIDEVIOOption = Nothing
    If Not m_options.TryGetValue(value, opt) Then
      Return String.Empty
    End If

    Return Trim(opt.FullDescription)
  End Function

  Public Overrides Function TrySetValueSpecific(ByVal attrValue As AttributeValue) As Boolean
    ' An empty value is rejected before Reset, so the earlier value stays untouched.
    If String.IsNullOrEmpty(attrValue.Value) Then
      Return False
    End If
    ' Reset has already run when a value is rejected further down.
    Me.Reset()
    Dim opt As MIDEVIOOption = Nothing
    Dim optionIsValid As Boolean = True

    'First try getting the option
    opt = m_options.Item(attrValue.Value)
    If opt Is Nothing Then
      'If that failed, find the option based on the setting
      opt = m_options.FindOptionBySetting(attrValue.Value)
    End If

    If opt Is Nothing Then
      ' An unmatched value counts as invalid only when the attribute is active and not excluded.
      ' Otherwise any value is taken.
      If m_data.Active Then
        'If an attribute is hidden, and it's not currently excluded, then any value we set for it will be from the catalog.
        'Since that's true, we'll assume that all possible values from the catalog are valid.
        If Not CheckIfExcluded() Then
          optionIsValid = False
        End If
      End If


    End If

    If Not optionIsValid Then

      ' Test and utility modes accept an invalid value; the pick text then becomes the raw
      ' value.
      If Not (m_parent.Settings.OperatingMode = OperatingModes.TestMode OrElse m_parent.Settings.OperatingMode = OperatingModes.UtilityMode) Then
        m_logger.Debug("Invalid value setting for a pick-type attribute. (Description:{0}, Name:{1}, Value:{2})", GetDescription(), m_data.Name, attrValue.Value)
        Return False
      End If
    End If

    ' The parent is told only when there is no previous value or the new value differs from it,
    ' ignoring case.
    If m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase) Then
      Me.m_parent.AddDirtyAttribute(Me)
    End If

    m_currentValue = attrValue.Copy()

    If opt IsNot Nothing Then
      m_pickText = opt.Setting
    Else
      m_pickText = attrValue.Value
    End If
    m_hasBeenSet = True


    ' Factor divides the converted value. For example, a value that converts to 36 with Factor
    ' 12 gives 3. A Factor of 0 keeps the raw number and avoids dividing by zero.
    If Me.Factor <> 0 Then
      m_convertedValue = QuickQuote.ConversionFunctions.ConvertValueToDecimalValue(m_currentValue.Value) / Me.Factor
    Else
      m_convertedValue = QuickQuote.ConversionFunctions.ConvertValueToDecimalValue(m_currentValue.Value)
    End If

    Return True
  End Function

  Protected Overrides Sub PreProcessAttribute()
    ' Base processing runs first, then the enabled state is kept so that PostProcessAttribute
    ' can detect a change.
    MyBase.PreProcessAttribute()
    'Save off the previous enabled state of this attribute.
    m_previousEnabledState = m_isEnabled
  End Sub

  Protected Overrides Sub PostProcessAttribute()
    MyBase.PostProcessAttribute()

    'Check for a change in the options state. This state change results in previously set but now disabled items not going invalid
    '  if they become enabled again, e.g. Mulled and New Construction Frame now has 2 options. It will stay valid on values of 0 from a save/load.
    '  (Lost values or cleared fields that get defaulted on re-entry. 
    '  This problem probably affects all pick-type attributes but I will only put the fix in for pick-now.)
    '  (Setting WasDisabled to true here helps
    '                       pick attributes when we save and open a quote.  When we then view the
    '                       quote in Consultation, if any pick attributes were previously 
    '                       disabled, the corresponding ATTRIBUTE_NAME.WAS_DISABLED column in the 
    '                       QUOTE table will be updated to Y.  Then when the quote is opened in 
    '                       the Order Review page, the data is examined to see if there were any 
    '                       results that were disabled/hidden.  If there were, then the EIS 
    '                       information from consultation will be used.
    '                       Note that setting "m_wasDisabled = true" here in this method 
    '                       PostProcessAttribute will get overwritten to False at the end 
    '                       of AttributeBase.ProcessAttribute since m_wasDisabled will default to 
    '                       false as a fall through.)
    If m_isEnabled AndAlso m_isValid Then
      'If the state changed (from disabled to enabled) AND the previous and current values are equal, then make the item invalid as this item was 
      '  disabled in the past, and now enabled. If we previously set an item based not on a precedence rule, but inheriting from a prior
      '  save/load session, based simply on a default get applied to the attribute, then allow this item to be valid even though the item was
      '  previously set on the backend system. (i.e prev set item becomes disabled, but since it is valid on reload, check if it goes
      '  invalid once it's enabled again.)

      If Not m_parent.IsLoading AndAlso m_previousEnabledState <> m_isEnabled AndAlso m_previousValue IsNot Nothing AndAlso m_currentValue IsNot Nothing AndAlso
        String.Equals(m_previousValue.Value, m_currentValue.Value, StringComparison.OrdinalIgnoreCase) Then
        ' This is set only when the enabled state changed with the value unchanged, and never
        ' while the parent is loading.
        SetWasDisabled(True)
        SetErrorMessage(My.Resources.I18nMIDEVIOAttribute.ThisItemWasPreviouslyDisabledButCanNowBeChanged)
      Else
        ' Any other enabled and valid outcome clears the flag. A disabled or invalid attribute
        ' leaves it as it was.
        SetWasDisabled(False)
      End If
    End If
  End Sub

  Public Overrides Sub Reset(ByVal clearValue As Boolean)
    ' Passing False keeps the pick text and converted value; True returns the converted value to
    ' 0.
    If clearValue Then
      m_pickText = String.Empty
      m_convertedValue = Nothing
    End If
    MyBase.Reset(clearValue)
  End Sub

  Protected Overrides Function CheckIfSkippableSpecific(ByRef skipReason As String) As Boolean
    ' LoadPickList runs before the counts are read, so the skip decision uses the options it
    ' leaves.
    m_pickListId = LoadPickList(m_options, True, True)
    If m_options Is Nothing OrElse m_options.Count = 0 Then
      skipReason = "No options"
      Return True
    End If
    If m_options.EnabledOptions.Count = 0 Then
      skipReason = "No enabled options"
      Return True
    End If

    skipReason = String.Empty
    Return False
  End Function

  Protected Overrides Function TrySetFirstValue() As Boolean
    ' The order is: a PrecedenceTrue value, then the first enabled option, then the only enabled
    ' option. Each step ends the search only if the attribute is valid afterwards.
    If Not m_isExcluded AndAlso m_options IsNot Nothing Then

      'First try setting the value from the POST.
      Dim val As AttributeValue = m_possibleValues.Find(OperatorTypes.DotP, PrecedenceTypes.PrecedenceTrue)
      If val IsNot Nothing Then
        If TrySetValue(val) Then
          If m_isValid Then
            Return True
          End If
        End If
      End If

      'Next try picking the first or only selection.
      If CanPickFirstValue() AndAlso m_options.EnabledOptions.Count > 0 Then
        ' The first-option default is set with PrecedenceTrue.
        SetValue(m_options.EnabledOptions.Item(0).SetCode, OperatorTypes.DotP, MIDEVIOValueSetBy.sysDrvDefault, PrecedenceTypes.PrecedenceTrue, String.Empty)
        If m_isValid Then
          Return True
        End If
      End If

      If m_canPickOnlyValue AndAlso m_options.EnabledOptions.Count = 1 Then
        ' With one enabled option, this repeats the option tried above, but with
        ' PrecedenceOnSaleType.
        SetValue(m_options.EnabledOptions.Item(0).SetCode, OperatorTypes.DotP, MIDEVIOValueSetBy.sysDrvDefault, PrecedenceTypes.PrecedenceOnSaleType, String.Empty)
        If m_isValid Then
          Return True
        End If
      End If

    End If
    Return False
  End Function

  Protected Overrides Function CheckIfEnabledSpecific() As Boolean
    'If there are no options, then the attribute is disabled
    If m_options.EnabledOptions.Count = 0 Then
      Return False
    End If

    'If there is just one option, and it's the value that's selected, then this attribute is disabled
    If m_options.EnabledOptions.Count = 1 AndAlso m_hasBeenSet AndAlso String.Equals(m_currentValue.Value, m_options.EnabledOptions(0).SetCode, StringComparison.OrdinalIgnoreCase) Then
      Return False
    End If

    'Else, the item is enabled.
    Return True
  End Function

  Protected Overrides Function CheckIfExcludedSpecific(ByRef reason As String) As Boolean
    If m_options.EnabledOptions.Count = 0 Then
      reason = "no valid options"
      Return True
    End If

    Return False
  End Function

  Protected Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
    'If the attribute is enabled and hasn't been set, then it's invalid.  Note we're not checking for excluded here because
    '  the parent calls into this only if the attribute isn't excluded.

    Dim isValid As Boolean = True
    ' An unset attribute is invalid only while enabled; a disabled one that is unset stays
    ' valid.
    If Not m_hasBeenSet Then
      If m_isEnabled Then
        errorMessage = My.Resources.I18nMIDEVIOAttribute.PleaseSelectAValueFromTheList
        isValid = False
      End If
    Else
      'First get the selected option.  If we can get it based on its set code, then the selected value is the set code.  If we
      'cannot find it based on the option code, then the selected value is the setting, so attempt to get it based on its
      'setting.
      Dim options = m_options
      ' The set code is tried first and then the setting, the same order TrySetValueSpecific
      ' uses.
      Dim opt As MIDEVIOOption = options.FindOptionBySetCode(m_currentValue.Value)
      If opt Is Nothing Then
        opt = options.FindOptionBySetting(m_currentValue.Value)
      End If

      If opt Is Nothing Then
        isValid = False
        errorMessage = My.Resources.I18nMIDEVIOAttribute.ThePreviouslySelectedOptionIsNoLongerAvailable
      ElseIf Not opt.IsEnabled Then
        isValid = False
        errorMessage = My.Resources.I18nMIDEVIOAttribute.ThePreviouslySelectedOptionIsNoLongerAvailable
      ElseIf Not m_isExcluded AndAlso Not String.IsNullOrEmpty(m_data.ValidationFormula) Then
        ' The validation formula runs only when an enabled option matched and the attribute is
        ' not excluded.
        RunValidationDotP(0, errorMessage)
      End If
    End If

    Return isValid
  End Function

  Protected Overrides Function CheckIfVisibleSpecific() As Boolean
    'Pick attributes are generally only visible if they are:
    '  Enabled and Set
    '    OR
    '  Enabled and Not Set and NOT Excluded
    '    OR
    '  Not Enabled and Set and NOT Excluded 
    '    with certain exceptions.


    If Not m_isEnabled AndAlso Not m_hasBeenSet Then
      Return False
    End If

    If m_isExcluded Then
      ' An excluded attribute is visible only when the catalog allows it and its value was set
      ' by one of the sources listed below.
      If m_catalog.CatalogConfig.ExcludedAttributesInvisible Then
        Return False
      End If

      Select Case m_currentValue.ValueSetByType
        Case MIDEVIOValueSetBy.Line_Crossdefault, MIDEVIOValueSetBy.Line_Crosspick, MIDEVIOValueSetBy.Line_Restriction, MIDEVIOValueSetBy.sysDrvDefault
          'OK

        Case Else
          Return False

      End Select

    End If

    Return True
  End Function

  Public Overrides Function Copy(newParent As LineItem) As AttributeBase
    Try
      Return New PickAttribute(newParent, Me)
    Catch ex As Exception
      Throw
    End Try
  End Function

  Protected Overrides Function CheckResStringPrecedence_ShouldRemoveItemValue(itemValue As AttributeValue) As Boolean
    'Only remove a value if it would be set to POST. Don't remove any value 
    'that is less than POST (i.e. CAM, scheduling, attribute size)
    If m_options.EnabledOptions.Count = 1 AndAlso String.Equals(m_options.EnabledOptions(0).SetCode, itemValue.Value, StringComparison.OrdinalIgnoreCase) AndAlso CanAssignDefault Then
      Return True
    End If

    Return False
  End Function

  Protected Overrides Function CheckResStringPrecedence_ShouldResetInvalidCurrentValue() As Boolean
    'If our current value matches an option, then return the default functionality
    If m_currentValue IsNot Nothing Then
      ' A current value that matches no option by code or setting forces a reset. A missing
      ' current value is left to the base rule.
      Dim opt As MIDEVIOOption = m_options.FindOptionBySetCode(m_currentValue.Value)
      If opt Is Nothing Then
        opt = m_options.FindOptionBySetting(m_currentValue.Value)
      End If

      If opt Is Nothing Then
        Return True
      End If
    End If

    Return MyBase.CheckResStringPrecedence_ShouldResetInvalidCurrentValue()
  End Function

  Public Overrides Function GetTitanEnhancedFullDescription() As String
    'Pick treats every value the same (at least so far).  We'll use the MIDEVIOOption to get the short descriptions
    '  Only attempt to write out the short descriptions for items we actually have bought and paid for.
    If m_isSkipped Then
      Return String.Empty
    Else
      ' Only enabled options are searched, so a selected option that is now disabled gives an
      ' empty description.
      Dim opt As MIDEVIOOption = (From item As MIDEVIOOption In m_options.EnabledOptions Where item.IsSelected).FirstOrDefault
      If opt IsNot Nothing Then
        Dim descr = Trim(opt.FullDescription)
        If Not String.IsNullOrEmpty(descr) Then
          Return descr
        End If
      End If
    End If

    Return String.Empty
  End Function

  Public Overrides Function GetTitanEnhancedShortDescription() As String
    'Pick treats every value the same (at least so far).  We'll use the MIDEVIOOption to get the short descriptions
    '  Only attempt to write out the short descriptions for items we actually have bought and paid for.
    If m_isSkipped Then
      Return String.Empty
    Else
      Dim opt As MIDEVIOOption = (From item As MIDEVIOOption In m_options.EnabledOptions Where item.IsSelected).FirstOrDefault
      If opt IsNot Nothing Then
        Dim descr = Trim(opt.ShortDescription)
        If Not String.IsNullOrEmpty(descr) Then
          Return descr
        End If
      End If
    End If

    Return String.Empty
  End Function

  Public Overrides Function GetTitanEnhancedBriefDescription() As String
    'Pick treats every value the same (at least so far).  We'll use the MIDEVIOOption to get the brief descriptions
    '  Only attempt to write out the brief descriptions for items we haven't bought yet.
    If m_isSkipped Then
      Return String.Empty
    Else
      Dim opt As MIDEVIOOption = (From item As MIDEVIOOption In m_options.EnabledOptions Where item.IsSelected).FirstOrDefault
      If opt IsNot Nothing Then
        Dim descr = Trim(opt.BriefDescription)
        If Not String.IsNullOrEmpty(descr) Then
          Return descr
        End If
      End If
    End If

    Return String.Empty
  End Function

  Public Overrides Function GetTitanEnhancedTagDescription() As String
    'Pick treats every value the same (at least so far).  We'll use the MIDEVIOOption to get the short descriptions
    '  Only attempt to write out the short descriptions for items we actually have bought and paid for.
    If m_isSkipped Then
      Return String.Empty
    Else
      Dim opt As MIDEVIOOption = (From item As MIDEVIOOption In m_options.EnabledOptions Where item.IsSelected).FirstOrDefault
      If opt IsNot Nothing Then
        Dim descr = Trim(opt.TagDescription)
        ' An empty tag description falls back to the full description, not the short one.
        If String.IsNullOrEmpty(descr) Then
          'If there is no tag description, then default to the full description, not short description
          descr = Trim(opt.FullDescription)
        End If
        If Not String.IsNullOrEmpty(descr) Then
          Return descr
        End If
      End If
    End If

    Return String.Empty
  End Function
  Public Overrides Function GetTitanEnhancedCustomerDescription() As String
    ' A pick attribute adds no customer description.
    Return String.Empty
  End Function

End Class
