' Models a pick-list attribute: a value is accepted only when it matches an option in its
' MIDEVIOOptions, either by key or by Setting text, unless the attribute is inactive or excluded.
' The raw value goes into the response fragment, while the option's Setting text is returned as
' Value. The skip check loads the pick list and records its ID. Enabled, excluded and valid states
' all follow from the enabled options. TrySetFirstValue picks a default in a fixed order: a
' FirstValidValue possible value, then the first enabled option, then a single enabled option. The
' operating mode decides which of these defaults are allowed.
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Services
Friend Class ResponseStringOnlyPickAttribute
    Inherits AttributeBase

    ''' <summary>
    ''' One logger shared by all instances; it records values rejected by TrySetValueSpecific.
    ''' </summary>
    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

    Protected Sub New(newParent As LineItem, oldItem As ResponseStringOnlyPickAttribute)
        MyBase.New(newParent, oldItem)

        m_pickListId = oldItem.m_pickListId
        m_pickText = oldItem.m_pickText

        m_canPickFirstValue = oldItem.m_canPickFirstValue
        m_canPickOnlyValue = oldItem.m_canPickOnlyValue

        ' The options collection comes from Copy(Me), with the new attribute passed in, in the
        ' same way the main constructor builds it with Me as owner.
        m_options = oldItem.m_options.Copy(Me)
    End Sub

    Public Sub New(parent As LineItem, catalog As Interfaces.CatalogManager.ICatalog, data As Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)

        ' The collection starts tied to this attribute; CheckIfSkippableSpecific fills it through
        ' LoadPickList.
        m_options = New MIDEVIOOptions(m_catalog, Me)

        ' Both default permissions are worked out here from the operating mode and the
        ' data. The copy constructor copies them instead of working them out again. The
        ' first-value permission is worked out again each time a first value is picked.
        m_canPickFirstValue = CanPickFirstValue()
        m_canPickOnlyValue = CanPickOnlyValue()
    End Sub

    Public NotOverridable Overrides ReadOnly Property AttributeType As String
        Get
            Return "L"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.ResponseStringOnlyPick
        End Get
    End Property

    Public Overrides ReadOnly Property Options As MIDEVIOOptions
        Get
            Return m_options
        End Get
    End Property

    Protected Overrides ReadOnly Property IOptions As IOptionCollection
        Get
            Return m_options
        End Get
    End Property


    Public Overrides ReadOnly Property PickListID As String
        Get
            Return m_pickListId
        End Get
    End Property

    ''' <summary>
    ''' Empty until CheckIfSkippableSpecific stores the ID returned by LoadPickList.
    ''' </summary>
    Private m_pickListId As String = String.Empty

    Private m_options As MIDEVIOOptions

    Public Overrides ReadOnly Property Value As String
        Get
            If m_hasBeenSet Then
                ' Returns the chosen option's Setting text, not the raw value held in
                ' m_currentValue; when no option matched, this is the raw value.
                Return m_pickText
            End If
            Return String.Empty
        End Get
    End Property

    Private m_pickText As String = String.Empty

    Public Overrides Function GetResponseStringFragment() As String
        If m_hasBeenSet Then
            ' The raw value is written as given, without RemoveCommas, unlike the other attribute
            ' types here.
            Return String.Format("{0}={1},", m_data.Name, m_currentValue.Value)
        End If
        Return String.Empty
    End Function

    Public NotOverridable Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' An empty value is rejected before Reset, so the current value is kept.
        If String.IsNullOrEmpty(attrValue.Value) Then Return False

        ' Reset runs before the option lookup, so a value rejected below still leaves the
        ' attribute reset.
        Reset()

        ' The value is looked up first through the indexer and then by Setting text, so either
        ' form selects the same option.
        Dim foundOption As MIDEVIOOption = m_options(attrValue.Value)
        If foundOption Is Nothing Then
            foundOption = m_options.FindOptionBySetting(attrValue.Value)
        End If
        Dim isValid As Boolean = True
        ' An unknown value is refused only for an active attribute that is not excluded. An
        ' inactive attribute given "ZZ", which is not in the list, accepts it and keeps "ZZ" as
        ' its pick text.
        If foundOption Is Nothing Then
            If m_data.Active AndAlso Not CheckIfExcluded() Then
                isValid = False
            End If
        End If

        If Not isValid Then
            m_logger.Debug("Invalid value setting for a pick-type attribute. (Description:{0}, Name:{1}, Value:{2})", GetDescription(), m_data.Name, attrValue.Value)
            Return False
        End If

        ' Dirty marking happens only after the value has been accepted, comparing with the
        ' previous value and ignoring case.
        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        m_currentValue = attrValue.Copy

        If foundOption IsNot Nothing Then
            m_pickText = foundOption.Setting
        Else
            m_pickText = attrValue.Value
        End If

        m_hasBeenSet = True

        Return True
    End Function

    Public Overrides Sub Reset(clearValue As Boolean)
        If clearValue Then
            m_pickText = String.Empty
        End If
        MyBase.Reset(clearValue)
    End Sub

    Protected Overrides Function CheckIfSkippableSpecific(ByRef skipReason As String) As Boolean
        ' The pick list is reloaded on every skip check. The attribute is skipped, with a reason,
        ' when there are no options or none of them are enabled.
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

    ''' <summary>
    ''' In the MIDEVIO modes both the data flag and the special rule must allow a default. Otherwise
    ''' a default is allowed only during an active mass change when the attribute is not valid.
    ''' EDI follows CanDefault. All other modes never pick the first value.
    ''' </summary>
    Private Function CanPickFirstValue() As Boolean
        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.MIDEVIO, OperatingModes.MIDEVIOMassChange
                If m_data.MidevioPermitPickListDefault AndAlso m_catalog.SpecialRules.PermitPickListDefault(Me) Then
                    Return True
                Else
                    ' m_isValid is read as it stands at the time of the call.
                    If AttributerProperty.AttributerEngine.MassChangeIsActive AndAlso Not m_isValid Then
                        Return True
                    End If
                End If
            Case OperatingModes.EDI
                ' In EDI mode the data's CanDefault flag alone decides.
                Return m_data.CanDefault
            Case OperatingModes.ValidateModel
                Return False
            Case OperatingModes.TechPrep
                'Do nothing
            Case Else
                'Do nothing
        End Select
        Return False
    End Function
    Private m_canPickFirstValue As Boolean

    ''' <summary>
    ''' The MIDEVIO modes and EDI always allow the only value. ValidateModel follows EdiCanDefault.
    ''' All other modes never allow it.
    ''' </summary>
    Private Function CanPickOnlyValue() As Boolean
        Select Case m_parent.Settings.OperatingMode
            Case OperatingModes.MIDEVIO, OperatingModes.MIDEVIOMassChange
                Return True
            Case OperatingModes.EDI
                Return True
            Case OperatingModes.ValidateModel
                Return m_data.EdiCanDefault
            Case OperatingModes.TechPrep
                'Do nothing
            Case Else
                'Do nothing
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Fixed at construction and read by TrySetFirstValue, so a later change of operating mode does
    ''' not alter whether the only value may be picked.
    ''' </summary>
    Private m_canPickOnlyValue As Boolean

    Protected Overrides Function TrySetFirstValue() As Boolean
        If Not m_isExcluded AndAlso m_options IsNot Nothing Then
            ' A possible value with FirstValidValue precedence comes first. If setting it succeeds
            ' and leaves the attribute valid, the method is done. Outside the two MIDEVIO modes it
            ' also returns True when the set fails or leaves the attribute invalid, so the
            ' fallbacks below run only in MIDEVIO modes.
            Dim attrValue As AttributeValue = m_possibleValues.Find(OperatorTypes.Is, PrecedenceTypes.FirstValidValue)

            If attrValue IsNot Nothing Then
                If TrySetValue(attrValue) AndAlso m_isValid Then
                    Return True
                ElseIf Not (m_parent.Settings.OperatingMode = OperatingModes.MIDEVIO OrElse m_parent.Settings.OperatingMode = OperatingModes.MIDEVIOMassChange) Then
                    Return True
                End If
            End If

            ' First fallback: the first enabled option, set with FirstValidValue precedence; it
            ' ends the search only if the result is valid.
            If CanPickFirstValue() Then
                If m_options.EnabledOptions.Count > 0 Then
                    SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.Is, MIDEVIOValueSetBy.ValidValue, PrecedenceTypes.FirstValidValue, String.Empty)
                    If m_isValid Then
                        Return True
                    End If
                End If
            End If
            ' Second fallback, used only when exactly one option is enabled: with two enabled
            ' options this step is skipped and the method returns False.
            If m_canPickOnlyValue Then
                If m_options.EnabledOptions.Count = 1 Then
                    SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.Is, MIDEVIOValueSetBy.ValidValue, PrecedenceTypes.OnlyValidValue, String.Empty)
                    If m_isValid Then
                        Return True
                    End If
                End If
            End If
        End If

        ' Reached when the attribute is excluded, has no options, or no step left it valid.
        Return False
    End Function

    Protected Overrides Function CheckIfEnabledSpecific() As Boolean
        ' The attribute is enabled only when there is a real choice. With no enabled options it is
        ' disabled. With one enabled option it is disabled once that option's set code is the
        ' current value, compared ignoring case. With one unselected option, or two or more, it is
        ' enabled.
        If m_options.EnabledOptions.Count = 0 Then Return False
        If m_options.EnabledOptions.Count = 1 Then
            If m_hasBeenSet AndAlso String.Equals(m_currentValue.Value, m_options.EnabledOptions(0).SetCode, StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
        End If
        Return True
    End Function

    Protected Overrides Function CheckIfExcludedSpecific(ByRef reason As String) As Boolean
        ' With no enabled option left, the attribute counts as excluded and gives this reason.
        If m_options.EnabledOptions.Count = 0 Then
            reason = "no valid options"
            Return True
        End If
        Return False
    End Function

    Protected Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
        Dim isValid As Boolean = True
        ' An unset attribute is invalid only while enabled; a disabled, unset attribute passes.
        If Not m_hasBeenSet Then
            If m_isEnabled Then
                errorMessage = My.Resources.I18nMIDEVIOAttribute.PleaseSelectAValueFromTheList
                isValid = False
            End If
        Else
            Dim foundOption As MIDEVIOOption
            ' The stored value is matched by set code and then by Setting text. An option that has
            ' gone missing or been disabled gives the "no longer available" error.
            foundOption = m_options.FindOptionBySetCode(m_currentValue.Value)
            If foundOption Is Nothing Then
                foundOption = m_options.FindOptionBySetting(m_currentValue.Value)
            End If
            If foundOption Is Nothing Then
                isValid = False
                errorMessage = My.Resources.I18nMIDEVIOAttribute.ThePreviouslySelectedOptionIsNoLongerAvailable
            Else
                If Not foundOption.IsEnabled Then
                    isValid = False
                    errorMessage = My.Resources.I18nMIDEVIOAttribute.ThePreviouslySelectedOptionIsNoLongerAvailable
                Else
                    ' The validation formula runs only for an attribute that is not excluded and
                    ' has a formula; the attribute is valid exactly when no error message comes
                    ' back.
                    If Not m_isExcluded AndAlso Not String.IsNullOrEmpty(m_data.ValidationFormula) Then
                        RunValidationDotP(0, errorMessage)
                        isValid = String.IsNullOrEmpty(errorMessage)
                    End If
                End If
            End If
        End If

        Return isValid
    End Function

    Protected Overloads Overrides Function CheckIfVisibleSpecific() As Boolean
        ' An attribute that is neither enabled nor set is hidden.
        If Not m_isEnabled AndAlso Not m_hasBeenSet Then
            Return False
        End If
        ' An excluded attribute is hidden when the catalog hides excluded attributes. Otherwise it
        ' stays visible only when its value was set by an additive formula, an incompatible
        ' option, an element formula or a system attribute exclusion.
        If m_isExcluded Then
            If m_catalog.CatalogConfig.ExcludedAttributesInvisible Then
                Return False
            Else
                Select Case m_currentValue.ValueSetByType
                    Case MIDEVIOValueSetBy.AdditiveFormula, MIDEVIOValueSetBy.IncompatibleOption, MIDEVIOValueSetBy.ElementFormula, MIDEVIOValueSetBy.SystemAttributeExclusion
                        'Do nothing 
                    Case Else
                        Return False
                End Select
            End If
        End If
        Return True
    End Function

    Public Overloads Overrides Function Copy(newParent As LineItem) As AttributeBase

        Try
            Return New ResponseStringOnlyPickAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Response string only attributes always return false
    ''' </summary>
    Public Overloads Overrides Function ContributesToTitanDescription() As Boolean
        Return False
    End Function

End Class
