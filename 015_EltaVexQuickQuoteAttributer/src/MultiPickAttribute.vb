Imports System.Text
Imports System.Configuration


Friend Class MultiPickAttribute
    Inherits AttributeBase

#Region "Fields"
#Region "Shared Fields"
    Private Shared ReadOnly m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Read for each instance when it is built. A missing key gives False.
    ''' </summary>
    Dim forceRetainMultiPickAttribValForExistingItem As Boolean = Convert.ToBoolean(Convert.ToString(ConfigurationManager.AppSettings("ForceRetainMultiPickAttribValForExistingItem")))
#End Region

#Region "Private Fields"
    Protected m_pickListId As String = ""
    Private m_options As MIDEVIOOptions = Nothing
#End Region
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Copy constructor: the options are copied with the new attribute as their owner, and the
    ''' cached pick flags are copied rather than asked again.
    ''' </summary>
    Protected Sub New(newParent As LineItem, oldItem As MultiPickAttribute)
        MyBase.New(newParent, oldItem)

        'MIDEVIO-specific
        m_pickListId = oldItem.m_pickListId

        'copy the options
        m_options = oldItem.m_options.Copy(Me)

        m_canPickFirstValue = oldItem.m_canPickFirstValue
        m_canPickOnlyValue = oldItem.m_canPickOnlyValue
    End Sub

    Public Sub New(parent As LineItem, catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, data As Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)

        'Initialize options
        m_options = New MIDEVIOOptions(m_catalog, Me)

        'cache these values so we aren't calling out to the special rules every time
        'so we assume that they will never be changed in a single user workflow and 
        'any change to them will take effect with a fresh session
        m_canPickFirstValue = CanPickFirstValue()
        ' The only-value flag is fixed for the life of the attribute. The first-value
        ' permission is worked out again each time a first value is picked.
        m_canPickOnlyValue = CanPickOnlyValue()
    End Sub
#End Region

#Region "Overridden properties"
    Public Overrides ReadOnly Property AttributeType() As String
        Get
            Return "M"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue() As AttributeTypeValues
        Get
            Return AttributeTypeValues.MIDEVIOMultiPick
        End Get
    End Property

    Public Overrides ReadOnly Property Options() As MIDEVIOOptions
        Get
            Return m_options
        End Get
    End Property

    Protected Overrides ReadOnly Property IOptions As Interfaces.Attributer.IOptionCollection
        Get
            Return m_options
        End Get
    End Property

    Public Overrides ReadOnly Property PickListID() As String
        Get
            Return m_pickListId
        End Get
    End Property
#End Region

#Region "Private methods"

    ''' <summary>
    ''' Generates a menu value for the multi-pick attribute. Options that ARE selected
    ''' </summary>
    Private Function GetMultiPickAttributeStringValue() As String
        ' Builds one bit per non-excluded option, prepending each, so the first option in
        ' m_options.Values order becomes the lowest bit. Example: first and third selected,
        ' second not, gives "101", which is 5, which is "5" in base 36, then "005" for a
        ' length of 3.
        Dim tmpValue As String = String.Empty
        Dim tmpMultiPickValue As String = String.Empty

        Dim option1 As MIDEVIOOption
        'loop through and build the string of 1's and 0's 
        For Each option1 In m_options.Values
            If option1.IsEntityExcluded = False Then
                If option1.IsSelected Then
                    tmpValue = "1" & tmpValue
                Else
                    tmpValue = "0" & tmpValue
                End If
            End If
        Next

        ' With no non-excluded options, the default is returned as it is, without the length
        ' check or padding.
        If String.IsNullOrEmpty(tmpValue) Then Return m_data.AttributeStringDefault

        'no more than 20 options so we will trim the excess off the beginning of the string
        If tmpValue.Length > 20 Then
            ' Right keeps the last 20 characters, which are the bits of the first 20
            ' non-excluded options; any later options are dropped from the code.
            tmpValue = Right(tmpValue, 20)
        End If

        ' With at most 20 bits the value is at most 1048575, which fits in an Integer and
        ' needs at most 4 base-36 digits (36^4 = 1679616).
        Dim decimalValue As Integer = 0

        'convert to decimal
        If tmpValue.Length > 0 Then
            decimalValue = Convert.ToInt32(tmpValue, 2)
        End If

        'convert the value to base 36
        tmpMultiPickValue = Dec2Any(decimalValue, 36)

        'check that value is small enough
        If tmpMultiPickValue.Length > m_data.AttributeStringLength Then
            Throw (New InvalidOperationException(String.Format("Error formatting multi-pick attribute for attribute string ({0}){1}Computed value: {2} Allowable length: {3}{1}This is a database/programming issue.  Please contact tech support.", m_data.Name, vbCrLf, tmpMultiPickValue, m_data.AttributeStringLength)))
        End If

        'pad out value if necessary
        If tmpMultiPickValue.Length < m_data.AttributeStringLength Then
            tmpMultiPickValue = tmpMultiPickValue.PadLeft(m_data.AttributeStringLength, "0"c)
        End If

        Return tmpMultiPickValue

    End Function

    ''' <summary>
    ''' Reads the string as binary with its last character as the lowest bit. Example: "101"
    ''' gives 5. Any character other than '1' counts as 0, and any exception gives 0.
    ''' </summary>
    Private Shared Function BinaryToDecimal(pValue As String) As Integer
        Try
            Dim digitValue As Integer = 1
            Dim baseValue As Integer = 0
            For x As Integer = pValue.Length - 1 To 0 Step -1
                If pValue(x) = "1"c Then baseValue += digitValue
                digitValue = digitValue * 2
            Next
            Return baseValue
        Catch ex As Exception
            Return 0
        End Try
    End Function

#End Region

#Region "Overridden methods"
    Public Overrides Function GetResponseStringFragment() As String
        If m_currentValue IsNot Nothing Then
            ' The value goes through RemoveCommas, and the fragment ends with a comma so
            ' fragments can be joined one after another.
            Return $"{m_data.Name}={RemoveCommas(m_currentValue.Value)},"
        ElseIf Not String.IsNullOrEmpty(m_respStrValue) Then
            Return $"{m_data.Name}={RemoveCommas(m_respStrValue)},"
        Else
            Return String.Empty
        End If
    End Function

    Public Overrides Function GetAttributeStringValue() As String
        'if not in attribute string, then leave
        If m_data.AttributeStringLength <= 0 Then Return String.Empty

        'if its not required and is old non-standard and is excluded because of y then leave it out of the attr string
        If (m_data.Required = False) AndAlso (CheckIfSkippable() = True) AndAlso m_exclMaskTypeCausingExclusionIsFOrN Then Return String.Empty

        Dim tmpValue As String = String.Empty
        ' Options are encoded only once something has been set; otherwise the default is used.
        If Me.m_hasBeenSet Then
            'convert hidden options to an attribute string value
            tmpValue = Me.GetMultiPickAttributeStringValue()
        End If

        If String.IsNullOrEmpty(tmpValue) Then tmpValue = m_data.AttributeStringDefault

        ' A computed code is already zero-padded to full length, so '#' padding only reaches a
        ' shorter default. SetValues ignores an all-'#' value.
        If m_parent.Entity.PadAttributeString AndAlso tmpValue.Length < m_data.AttributeStringLength Then
            'custom enhanced padding character is #
            Return tmpValue.PadLeft(m_data.AttributeStringLength, "#"c)
        End If

        Return tmpValue
    End Function

    Protected Overrides Function GetResponseStringValue() As String
        'if not excluded, and multipick has been set (or defaulted), then get the response string value
        If Not Me.m_isExcluded Then
            'convert hidden options to an response string value
            Return Me.GetMultiPickAttributeStringValue()
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Includes selected options even if they are disabled, and leaves out any option whose
    ''' Setting is "None" (case-insensitive).
    ''' </summary>
    Public Overrides Function GetLongDescription() As String

        Dim sVal As StringBuilder
        sVal = New StringBuilder(100)

        Dim tmpVal As MIDEVIOOption

        For Each tmpVal In m_options.Values
            If tmpVal.IsSelected Then
                If Not String.Equals(tmpVal.Setting, "None", StringComparison.OrdinalIgnoreCase) Then
                    sVal.Append(tmpVal.FullDescription.Trim())
                    sVal.Append(" "c)
                End If
            End If
        Next

        'cannot use ToString with stringbuilder objects
        Return Trim(sVal.ToString())

    End Function

    Protected Overrides ReadOnly Property CanHaveMultiplePossibleValues As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Try and set this attribute's value
    ''' </summary>
    ''' <return>true indicates the value was set.</return>
    ''' <remarks>Do not throw exceptions from this function</remarks>
    Public Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' The assert fires only in debug builds; the check below handles the empty case in
        ' release builds.
        Debug.Assert(Not String.IsNullOrEmpty(attrValue.Value))

        ''MIDEVIO only
        If String.IsNullOrEmpty(attrValue.Value) Then Return False

        'reset options
        Reset()

        If m_options.Count = 0 Then
            ' With no options, the raw value is held in m_currentValue. The response fragment
            ' and FormattedValue use it, and CheckResStringPrecedence replays it later.
            m_currentValue = attrValue
        Else
            'call setValues to find matching options and select them
            SetValues(attrValue.Value, attrValue.OperatorType, attrValue.ValueSetByType, attrValue.PrecedenceType, attrValue.SourceDescription)

            'Set the 'HasBeenSet' Property to true if any of the enabled options is selected
            If m_options.Values.FirstOrDefault(Function(optn) optn.IsSelected) IsNot Nothing Then
                ' m_hasBeenSet follows an actual selection, but True is returned even when
                ' nothing matched.
                m_hasBeenSet = True
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Removes the supporting child attributes for mulipick options from the Midevio_attributes collection
    ''' that are disabled.
    ''' </summary>
    Private Sub RemoveChildAttributes()

        Dim tmpMidevioAttributes As MIDEVIOAttributes
        tmpMidevioAttributes = Me.m_parent.MIDEVIOAttributes
        Dim att As MIDEVIOOption

        Dim removeFlag As Boolean = False 'flags whether to remove the child attribute or not
        Dim possibleValue As AttributeValue
        Dim possibleValueList As List(Of AttributeValue) = Nothing

        If m_options IsNot Nothing AndAlso m_options.Values.Count > 0 Then
            ' The parent's possible values are looked up under the part of the first option's
            ' child name before the "-". possibleValueList stays Nothing when there are no
            ' options, and the loop below then has nothing to visit.
            possibleValueList = tmpMidevioAttributes.Item(m_options.Values(0).MultiPickAttributeName.Split("-"c)(0)).PossibleValues
            ' Once removeFlag is True it is never cleared in the loop below, so every child
            ' checked after that point is removed.
            removeFlag = possibleValueList.Any(Function(x) x.PrecedenceType = PrecedenceTypes.DotP Or x.PrecedenceType = PrecedenceTypes.LevelSetMenuDefaultsI)
        End If

        For Each att In m_options.Values

            If tmpMidevioAttributes.Contains(att.MultiPickAttributeName) Then
                Dim possibleValues As AttributeValueList
                possibleValues = tmpMidevioAttributes.Item(att.MultiPickAttributeName).PossibleValues
                If Not possibleValues Is Nothing And possibleValues.Count > 0 Then
                    For Each possibleValue In possibleValues
                        If possibleValue.OperatorType = OperatorTypes.Default Then
                            If possibleValueList.Any(Function(x) x.OperatorType = OperatorTypes.PickValueFromList And x.PrecedenceType = PrecedenceTypes.DotN) Then
                                removeFlag = True
                            End If
                        End If
                        ' A child is kept only when removeFlag is False and its value comes
                        ' from a DotP or sysdrv source, the child is system-driven, and its
                        ' option is enabled. Every other child is removed.
                        If removeFlag Or Not ((Not String.IsNullOrEmpty(possibleValue.SourceDescription) AndAlso possibleValue.SourceDescription.Contains("DotP") AndAlso (tmpMidevioAttributes.Item(att.MultiPickAttributeName).AttributeTypeValue = AttributeTypeValues.MIDEVIOSysDriven AndAlso att.IsEnabled)) OrElse
                        (Not String.IsNullOrEmpty(possibleValue.SourceDescription) AndAlso possibleValue.SourceDescription.Contains("sysdrv") AndAlso (tmpMidevioAttributes.Item(att.MultiPickAttributeName).AttributeTypeValue = AttributeTypeValues.MIDEVIOSysDriven AndAlso att.IsEnabled))) Then
                            tmpMidevioAttributes.Remove(att.MultiPickAttributeName)
                        End If
                    Next
                Else
                    ' A child attribute with no possible values is always removed.
                    tmpMidevioAttributes.Remove(att.MultiPickAttributeName)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The possible values are cleared before the reset. Children are removed only when the
    ''' attribute is disabled, and the options are then processed again to reflect the removal.
    ''' </summary>
    Protected Overrides Sub ResetSkippedAttribute()
        m_possibleValues.Clear()
        Reset()

        'if not enabled then remove all child attributes from the MIDEVIOAttributes collection
        If Not m_isEnabled Then
            RemoveChildAttributes()

            'Reset the options
            'Options need to be reset, So that when the panel gets opened, Options will have fresh Copy of Attributes from the Server. 
            m_options.ProcessOptions()
        End If

    End Sub

    Public Overrides Sub Reset(clearValue As Boolean)

        'reset base properties
        MyBase.Reset(clearValue)

    End Sub

    Private Function CanPickListDefault() As Boolean
        ' Both the attribute data and the catalog's special rule must permit a pick-list
        ' default.
        If Not m_data.MidevioPermitPickListDefault OrElse Not m_catalog.SpecialRules.PermitPickListDefault(Me) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sets the value within the multipick attribute and also adds/sets any attributes that should be enabled from
    ''' selecting an option.  it also calls the ProcessOptions in the MIDEVIO model to ensure the options are up to date with
    ''' the enabled status of the child supporting attributes.
    ''' </summary>
    ''' <returns> Returns true if a possible value gets set.  It is expected that the possible values list are ordered by precedence.</returns>
    ''' <param name="value">The String value to search for</param>
    ''' <remarks></remarks>
    Private Function PickPossibleValue(value As AttributeValue) As Boolean

        ' BaseDefault values are never picked here. They are handled by TrySetFirstValue and
        ' the fallbacks in CheckResStringPrecedence.
        If value.PrecedenceType = PrecedenceTypes.BaseDefault Then
            Return False
        End If

        ' A level-set only value gives way to an assignable default when one exists.
        If value.PrecedenceType = PrecedenceTypes.LevelSetDotR AndAlso CanAssignDefault AndAlso m_possibleValues.Contains(OperatorTypes.Default) Then
            Return False
        End If

        Dim option1 As MIDEVIOOption
        Dim att As AttributeBase
        option1 = m_options.Item(value.Value)

        ' A value that names no option is ignored.
        If option1 Is Nothing Then Return False

        'I believe this issue is only valid for parent multipick
        'If the option was disabled and we cannot pick it, then remove it from the possible values
        'or we will pick it every time we process!
        If Not option1.IsEnabled AndAlso Not PickPossibleValue_CanAcceptUserSetValue() Then
            ' Callers loop over a ToList copy, so removing from m_possibleValues here does not
            ' disturb their loop.
            m_possibleValues.Remove(value)
            Return False
        End If

        att = Nothing
        'try to find it. it may not exist though, we create it below
        If Not m_parent.MIDEVIOAttributes.TryGetValue(option1.MultiPickAttributeName, att) Then
            'no support attribute... yet. it is named for the parent multipick
            'so, only one parent multipick can accept it, which is right most of the time
            '(and the multipick parent can then fwd it to another dot in the real multipick attribute)...
            att = m_parent.MIDEVIOAttributes.CreateNonStandardAttribute(option1.MultiPickAttributeName, AttributeTypeValues.MIDEVIOSysDriven, False)
        End If

        'create and set the supporting attribute value
        If att IsNot Nothing Then
            ' With the retain setting on, an existing child that already has values keeps
            ' them, and only an empty child is set to YES. True is still returned either way.
            If forceRetainMultiPickAttribValForExistingItem Then
                If att.PossibleValues.Count = 0 Then
                    'set it, to enable it
                    att.SetValue("YES", value.OperatorType, value.ValueSetByType, value.PrecedenceType, value.SourceDescription)
                End If
            Else
                'set it, to enable it
                att.SetValue("YES", value.OperatorType, value.ValueSetByType, value.PrecedenceType, value.SourceDescription)
            End If
        End If

        'Immediately process the attribute to enable the child attribute
        att.ProcessAttribute(False)

        'Process options to ensure the state of these options are up-to-date
        m_options.ProcessOptions()

        Return True
    End Function

    Private Function PickPossibleValuesFromList(possibleValueList As List(Of AttributeValue)) As Boolean
        Dim didATry As Boolean = False
        If possibleValueList.Count > 0 Then
            For Each pv As AttributeValue In possibleValueList
                ' All values are tried; one success is enough to return True.
                If PickPossibleValue(pv) Then didATry = True 'attempted/ or answered (whichever comes 1st)
            Next
        End If
        Return didATry
    End Function

    Private Function PickPossibleValues(operatorType As OperatorTypes) As Boolean

        Dim didATry As Boolean = False
        If m_possibleValues.Count > 0 Then
            Dim possibleValueList As List(Of AttributeValue) = Nothing
            ' Pick-from-list values are grouped by precedence in the order of first appearance
            ' in m_possibleValues. Only the first group that picks anything is used, and lower
            ' groups are ignored.
            If operatorType = OperatorTypes.PickValueFromList Then
                'we don't want to pick options from lowest precedence possible value group here.
                For Each group In m_possibleValues.FindAll(operatorType).GroupBy(Function(av) av.PrecedenceType)
                    possibleValueList = group.ToList()
                    If PickPossibleValuesFromList(possibleValueList) Then
                        didATry = True
                        Exit For
                    End If
                Next
            Else
                ' For other operators every matching value is tried, not just the first.
                didATry = PickPossibleValuesFromList(m_possibleValues.FindAll(operatorType).ToList())
            End If
            If didATry Then
                'the list has been picked from, set the pick list flag
                m_hasBeenSet = True
                ' Only the flags and response string are refreshed here; the attribute string
                ' is left as it is.
                RefreshState(True, True, False)
            End If
        End If

        Return didATry

    End Function

    ''' <summary>
    ''' Tries to set FirstValue
    ''' </summary>
    ''' <returns> True if FirstValue is successfully set </returns>
    ''' <remarks></remarks>
    Protected Overrides Function TrySetFirstValue() As Boolean
        'Do nothing if the Attribute is Excluded/Skipped or does not have any options
        If Not m_isExcluded AndAlso m_options IsNot Nothing Then
            'Verify if 'default from list value'(precedence - BaseDefault) can be set
            Dim pv As AttributeValue
            ' Order: an explicit BaseDefault pick-from-list value, then the first enabled
            ' option, then the only enabled option. Each later step runs only if the earlier
            ' one did not leave the attribute valid.
            pv = m_possibleValues.Find(OperatorTypes.PickValueFromList, PrecedenceTypes.BaseDefault)
            'if FirstValue is successfully set then set m_hasBeenSet to 'True'
            If pv IsNot Nothing Then
                If Me.TrySetValue(pv) AndAlso m_isValid Then
                    'Return if 'FirstValue' is successfully set
                    Return True
                End If
            End If

            'If 'CanSetDefaultValues is True and m_options.enabledOptions.count > 0 then attempt to set 'FirstValue'(variant of 'default from list value')
            If CanPickFirstValue() AndAlso m_options.EnabledOptions.Count > 0 Then
                ' The first value is set at BaseDefault precedence, the only value at
                ' LevelSetDotR precedence.
                SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.PickValueFromList, MIDEVIOValueSetBy.SetBySystem, PrecedenceTypes.BaseDefault, String.Empty)
                'return 'False' if failed to set 'FirstValue' else 'True'
                If m_isValid Then Return True
            End If

            'If 'CanSetOnlyValue is true and m_options.enabledOptions.count = 1 then attempt to set it as 'Only Value'(variant of default from list)
            If m_canPickOnlyValue AndAlso m_options.EnabledOptions.Count = 1 Then
                SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.PickValueFromList, MIDEVIOValueSetBy.SetBySystem, PrecedenceTypes.LevelSetDotR, String.Empty)
                'return 'False' if failed to set 'OnlyValue' else 'True'
                If m_isValid Then Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Multi-pick attribute: Decides which possible value to pick from the possible values
    ''' </summary>
    Protected Overrides Sub CheckResStringPrecedence()
        ' Replaying the current value before the reset turns it into possible values and child
        ' attributes. It is then cleared so the next pass does not replay it again.
        If m_currentValue IsNot Nothing Then
            SetValues(m_currentValue.Value, m_currentValue.OperatorType, m_currentValue.ValueSetByType, m_currentValue.PrecedenceType, m_currentValue.SourceDescription)
        End If

        'reset, but don't reset the current value set from Fldp ( user-stickyness could set this before processing - see entity.SetCurrentVesuvianValue() )
        Reset(False)
        m_currentValue = Nothing

        'remove all child attributes and this will add back needed ones
        'when we call pickpossiblevalues
        RemoveChildAttributes()

        Dim possibleValueList As List(Of AttributeValue) = m_possibleValues.FindAll(OperatorTypes.PickValueFromList, PrecedenceTypes.LevelSetMenuDefaultsI)
        If possibleValueList IsNot Nothing AndAlso possibleValueList.Count > 0 Then
            'Bring the item back
            For Each possibleValue As AttributeValue In possibleValueList
                CheckResStringPrecedence_ResurrectItemPrecedenceValues(possibleValue)
            Next
        End If


        'call process options to reset available options before 
        'processing attribute precedences
        m_options.ProcessOptions()

        'if there is one and only one enabled option then pick it
        If PickPossibleValues(OperatorTypes.Equal) Then Exit Sub
        If PickPossibleValues(OperatorTypes.PickValueFromList) Then Exit Sub

        'don't set default if there is no possible default
        Dim noPossibleDefault As Boolean = True

        ' When defaults cannot be assigned, the default is only remembered in m_defaultValue.
        ' Its presence then stops TrySetFirstValue from choosing a value in its place.
        If CanAssignDefault Then
            'pick a possible default if I can assign default
            If PickPossibleValues(OperatorTypes.Default) Then Exit Sub
        Else
            'if not able to assign defaults, try to assign the possible default if idp does not suppress its defaults
            'PickPossibleValues(OperatorTypes.Default) will not pick the default because IdpSupressesDefault is 'true'
            m_defaultValue = m_possibleValues.FindAll(OperatorTypes.Default).FirstOrDefault
            noPossibleDefault = (m_defaultValue Is Nothing)
        End If

        'set CanAssignDefault to 'False' i.e. to exclude PickPossibleValues(OperatorTypes.Default)
        If noPossibleDefault AndAlso TrySetFirstValue() Then Exit Sub

        'case for enforce levelset dots on first level set:
        '    fix restring where multipick is being left to answer by user with all dots
        '    of same category still enabled, and no picking of another is prevented.
        'on a multipick with more than 1 available pick, if default-enabled attribute selected, do not pick another      
        Dim foundNumberSelected As Integer = 0
        Dim foundNumberEnabled As Integer = 0
        Dim optionEnabled1 As MIDEVIOOption = Nothing
        For Each option1 As MIDEVIOOption In m_options.Values
            If option1.IsSelected Then foundNumberSelected += 1
            If option1.IsEnabled Then
                If optionEnabled1 Is Nothing Then optionEnabled1 = option1
                foundNumberEnabled += 1
            End If
        Next
        ' This runs only when nothing is selected, several options are enabled, the retain
        ' setting is off, and an enabled "None" option exists.
        If foundNumberSelected = 0 AndAlso foundNumberEnabled > 1 AndAlso Not forceRetainMultiPickAttribValForExistingItem Then
            Dim optionNone As MIDEVIOOption = m_options.FindOptionBySetting("None")
            If optionNone IsNot Nothing AndAlso optionNone.IsEnabled Then
                SetValue(optionNone.SetCode, OperatorTypes.PickValueFromList, MIDEVIOValueSetBy.SetBySystem, PrecedenceTypes.BaseDefault, String.Empty)
                m_hasBeenSet = True
                RefreshState(True, True, False)
                ' Counting this pick stops the block below from selecting a second option.
                foundNumberSelected += 1
            End If
        End If

        'on a multipick with single pick available, if default-enabled attribute selected, do not pick another      
        If foundNumberSelected = 0 AndAlso optionEnabled1 IsNot Nothing Then
            ' A lone enabled option is always picked. With several enabled options, one is
            ' picked only when a pick-list default is permitted.
            If foundNumberEnabled = 1 OrElse CanPickListDefault() Then
                SetValue(m_options.EnabledOptions(0).SetCode, OperatorTypes.PickValueFromList, MIDEVIOValueSetBy.SetBySystem, PrecedenceTypes.BaseDefault, String.Empty)
                m_hasBeenSet = True
                RefreshState(True, True, False)
                foundNumberSelected += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes attribute state - i.e. isEnabled, isValid, attributeStringValue and responseStringValue
    ''' Overriding method was just to remove refreshing sysdriven value default in string in m_attributeStringValue depending on attribute permitPickListDefault, which is now no longer in AttributeBase class
    '''  </summary>
    Public Overrides Sub RefreshState(refreshResponseStringValue As Boolean, refreshFlags As Boolean, refreshAttributeStringValue As Boolean)
        ' Enabled is refreshed before visible because CheckIfVisibleSpecific reads
        ' m_isEnabled. Visibility sees the response string from before this call, since that
        ' string is refreshed after the flags.
        If refreshFlags Then
            'Base Attribute cannot be enabled when there is no options
            m_isEnabled = Me.CheckIfEnabled()
            'Perform validation and update the flag and error message
            Me.m_isValid = Me.CheckIfValid(Me.m_errorMessage)
            Me.m_isVisible = Me.CheckIfVisible()
        End If

        If refreshResponseStringValue Then m_respStrValue = Me.GetResponseStringValue()
        If refreshAttributeStringValue Then m_attributeStringValue = Me.GetAttributeStringValue()
    End Sub

    ''' <summary>
    ''' Allow base class to determine if the attribute has repseat
    ''' characters and this will only be called when the value of 
    ''' the AttributeString is all zeroes.
    ''' </summary>
    Protected Overrides Function CheckIfSkippableSpecific(ByRef skipReason As String) As Boolean
        ' Loading the pick list here replaces m_options and the pick-list id as a side effect
        ' of the skip check.
        m_pickListId = LoadPickList(m_options, True, True)

        ' Only this method allows for m_options being Nothing; the rest of the class assumes
        ' it is set.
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
    ''' Required for Enabled resolution - cannot be enabled if there are no enabled options
    ''' </summary>
    Protected Overrides Function CheckIfEnabledSpecific() As Boolean
        ' The same rule as CheckIfExcludedSpecific: with no enabled options the attribute is
        ' disabled and excluded.
        If m_options.EnabledOptions.Count = 0 Then Return False
        Return True
    End Function

    Protected Overrides Function CheckIfExcludedSpecific(ByRef reason As String) As Boolean
        'if no options then it is excluded
        If m_options.EnabledOptions.Count = 0 Then
            reason = "no valid options"
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' This is multi pick attribute version for CheckIfValid().
    ''' Checks for Some options selected for resolving validation
    ''' </summary>
    Protected Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean

        'Check if at least one option is selected
        Dim atLeastOneOptionSelected As Boolean = False
        ' Only enabled options count; a selected disabled option does not make the attribute
        ' valid.
        For Each option1 As MIDEVIOOption In m_options.EnabledOptions
            If option1.IsSelected Then
                atLeastOneOptionSelected = True
                Exit For
            End If
        Next
        If atLeastOneOptionSelected = False Then
            errorMessage = My.Resources.I18nMIDEVIOAttribute.AtLeastOneMultiPickOptionMustBeSelected
        End If
        Return atLeastOneOptionSelected
    End Function

    Protected Overrides Function CheckIfVisibleSpecific() As Boolean
        'only make the attribute visible if the old string isn't
        'longer than the attribute string
        '----------------------------------------------------------------
        'check if attribute can be made invisible
        'because it is excluded, disabled or not set
        '-----------------------------------------------------------------
        If Not m_isEnabled AndAlso Not m_hasBeenSet AndAlso Functions2.StringIsRepeatedCharacter(m_respStrValue, m_data.AttributeStringLength, "0"c) Then
            'this is just to eliminate eliminate except when invalid
            Return False
        ElseIf m_isExcluded Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' copies this attribute
    ''' </summary>
    Public Overrides Function Copy(newParent As LineItem) As AttributeBase

        Try
            Return New MultiPickAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Called from TrySetValueSpecific()
    ''' Calls other methods to handle string and unformatted values that are either comma-delimited or a Long integer that represents
    ''' options to be selected.
    ''' </summary>
    Private Sub SetValues(values As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String)
        'Check if this is comma delimited list of options
        If values.IndexOf(","c) > 0 OrElse m_options.ContainsKey(values) Then
            'handle comma-delimited values
            SetCommaDelimitedValues(values, operatorType, valueSetByType, precedenceType, sourceDescription)
        Else

            'OK its not, so now try the unformatted value -- the integer value that represents the options that
            'should be selected
            If Not StringFunctions.StringIsComposedOfSingleCharacter(values, "#"c) Then
                'when values are present and not equal "###...", then process this non-empty MultiPick attribute string value
                SetBase36Values(values, operatorType, valueSetByType, precedenceType, sourceDescription)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Called from SetValues when there are comma delimited values
    ''' </summary>
    Private Sub SetCommaDelimitedValues(values As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String)
        Dim tmpMidevioAttributes As MIDEVIOAttributes = m_parent.MIDEVIOAttributes

        'loop through options
        For Each option1 As MIDEVIOOption In m_options.Values
            'check for blank attribute string value - i.e. a null character replacing a sticky place holder
            If option1.IsEntityExcluded Then Continue For

            'check if the option can be selected
            If Can_Do(values, option1.SetCode) Then

                'the option exists in the values provided so find the 
                'supporting sys driven attribute and set it to yes
                Dim att As AttributeBase = Nothing

                ' A child is created only for an enabled option. A disabled option with no
                ' existing child is skipped and not added to the possible values.
                If option1.IsEnabled AndAlso Not tmpMidevioAttributes.TryGetValue(option1.MultiPickAttributeName, att) Then
                    'no support attribute... yet. it is named for the parent multipick
                    'so, only one parent multipick can accept it, which is right most of the time
                    '(and the multipick parent can then fwd it to another dot in the real multipick attribute)...
                    att = tmpMidevioAttributes.CreateNonStandardAttribute(option1.MultiPickAttributeName, AttributeTypeValues.MIDEVIOSysDriven, False)
                End If

                'set it, to enable it
                If att IsNot Nothing Then
                    If forceRetainMultiPickAttribValForExistingItem Then
                        If att.PossibleValues.Count = 0 Then
                            att.SetValue("YES", operatorType, valueSetByType, precedenceType, sourceDescription)
                        End If
                    Else
                        att.SetValue("YES", operatorType, valueSetByType, precedenceType, sourceDescription)
                    End If

                    'Check if 'possibleValues list has a duplicate value before adding option's SetCode ("YES") value to
                    'possibleValues list.

                    ''I added this temporarily to get around a dicky behaviour in prodtrak standard sdrives - for mode setting dot to fixed
                    ''value BUT with source line having a dis-able (with Except clause for a further promotion sdrive attribute) it will 
                    ''thereafter be REMOVED from cross thesaurus table. So, as it turns up enabled again on later processing (according to 
                    ''customer) it is no longer set!!
                    If m_possibleValues.Exists(Function(av) av.Value = option1.SetCode AndAlso av.OperatorType = operatorType AndAlso av.ValueSetByType = valueSetByType AndAlso av.PrecedenceType = precedenceType) = False Then
                        m_possibleValues.Add(New AttributeValue(option1.SetCode, operatorType, valueSetByType, precedenceType, sourceDescription))
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Called from SetValues when we are processing unformatted multipick values
    ''' </summary>
    Private Sub SetBase36Values(values As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String)
        Dim decValue As UInt32 = Any2Dec(values, 36)
        Dim tmpMidevioAttributes As MIDEVIOAttributes = m_parent.MIDEVIOAttributes

        'values that exist here are base-36 numbers that have been parsed from the attribute string -- convert to a sorted array of options
        Dim sortedList(m_options.Values.Count - 1) As MIDEVIOOption
        Dim index As Integer = 0
        For Each option1 As MIDEVIOOption In m_options.Values
            If option1.IsEntityExcluded Then Continue For
            sortedList(index) = option1
            index += 1
        Next
        ' Bit k of the decoded value maps to the k-th non-excluded option after sorting with
        ' MidevioOptionComparer, lowest bit first. Example: "5" decodes to 5, binary 101, which
        ' selects sorted options 0 and 2.
        Array.Sort(sortedList, 0, index, New MIDEVIOOptions.MidevioOptionComparer())

        ' Here children are created whether or not the option is enabled, and the retain
        ' setting is not consulted.
        For loopCount As Integer = 0 To index - 1
            Dim sortedOption As MIDEVIOOption = sortedList(loopCount)
            ' The UInt32 test is True for any nonzero low bit; after 32 options every bit has
            ' been shifted out and reads as 0.
            If (decValue And 1) Then
                'if the lowest bit of decValue is on, then select this option
                Dim att As AttributeBase = Nothing
                If Not tmpMidevioAttributes.TryGetValue(sortedOption.MultiPickAttributeName, att) Then
                    att = tmpMidevioAttributes.CreateNonStandardAttribute(sortedOption.MultiPickAttributeName, AttributeTypeValues.MIDEVIOSysDriven, False)
                End If

                'set it, to enable it
                att.SetValue("YES", operatorType, valueSetByType, precedenceType, sourceDescription)

                'add this value if it isn't already there
                If m_possibleValues.Exists(Function(av) av.Value = sortedOption.SetCode AndAlso av.OperatorType = operatorType AndAlso av.ValueSetByType = valueSetByType AndAlso av.PrecedenceType = precedenceType) = False Then
                    m_possibleValues.Add(New AttributeValue(sortedOption.SetCode, operatorType, valueSetByType, precedenceType, sourceDescription))
                End If

            End If

            'shift the lowest bit out
            decValue = decValue >> 1
        Next
    End Sub

    Public Overrides ReadOnly Property PrecedenceType As PrecedenceTypes
        Get
            Dim tmpMidevioAttributes As MIDEVIOAttributes = m_parent.MIDEVIOAttributes

            'get the lowest precedence
            Dim value As PrecedenceTypes = PrecedenceTypes.Unknown
            For Each option1 As MIDEVIOOption In m_options.Values
                If option1.IsEntityExcluded Then Continue For
                If option1.IsSelected Then
                    Dim tmpAtt As AttributeBase = Nothing
                    If tmpMidevioAttributes.TryGetValue(option1.MultiPickAttributeName, tmpAtt) AndAlso tmpAtt.AttributeTypeValue = AttributeTypeValues.MIDEVIOSysDriven Then
                        If tmpAtt.PrecedenceType < value Then
                            value = tmpAtt.PrecedenceType
                        End If
                    End If
                End If
            Next

            Return value
        End Get
    End Property

    Public Overrides ReadOnly Property Operand As OperatorTypes
        Get
            Dim tmpMidevioAttributes As MIDEVIOAttributes = m_parent.MIDEVIOAttributes

            'get the highest operand
            Dim value As OperatorTypes = OperatorTypes.None
            For Each option1 As MIDEVIOOption In m_options.Values
                If option1.IsEntityExcluded Then Continue For
                If option1.IsSelected Then
                    Dim tmpAtt As AttributeBase = Nothing
                    If tmpMidevioAttributes.TryGetValue(option1.MultiPickAttributeName, tmpAtt) AndAlso tmpAtt.AttributeTypeValue = AttributeTypeValues.MIDEVIOSysDriven Then
                        If tmpAtt.Operand > value Then
                            value = tmpAtt.Operand
                        End If
                    End If
                End If
            Next

            Return value
        End Get
    End Property

    Public Overrides Function GetTitanEnhancedFullDescription() As String
        ' Skipped attributes give no description. Only enabled, selected options that are not
        ' "None" are listed, separated by single spaces.
        If m_isSkipped Then Return String.Empty
        Dim sVal As StringBuilder
        sVal = New StringBuilder(100)

        For Each item As MIDEVIOOption In m_options.EnabledOptions.Where(Function(enabledItem) enabledItem.IsSelected)
            If Not String.Equals(item.Setting, "None", StringComparison.OrdinalIgnoreCase) Then
                sVal.Append(Trim(item.FullDescription))
                sVal.Append(" "c)
            End If
        Next

        'cannot use ToString with stringbuilder objects
        Return Trim(sVal.ToString())
    End Function

    Public Overrides Function GetTitanEnhancedShortDescription() As String
        If m_isSkipped Then Return String.Empty
        Dim sVal As StringBuilder
        sVal = New StringBuilder(100)

        For Each item As MIDEVIOOption In m_options.EnabledOptions.Where(Function(enabledItem) enabledItem.IsSelected)
            If Not String.Equals(item.Setting, "None", StringComparison.OrdinalIgnoreCase) Then
                sVal.Append(Trim(item.ShortDescription))
                sVal.Append(" "c)
            End If
        Next

        'cannot use ToString with stringbuilder objects
        Return Trim(sVal.ToString())
    End Function

    Public Overrides Function GetTitanEnhancedBriefDescription() As String
        If m_isSkipped Then Return String.Empty
        Dim sVal As StringBuilder
        sVal = New StringBuilder(100)

        For Each item As MIDEVIOOption In m_options.EnabledOptions.Where(Function(enabledItem) enabledItem.IsSelected)
            If Not String.Equals(item.Setting, "None", StringComparison.OrdinalIgnoreCase) Then
                sVal.Append(Trim(item.BriefDescription))
                sVal.Append(" "c)
            End If
        Next

        'cannot use ToString with stringbuilder objects
        Return Trim(sVal.ToString())
    End Function

    Public Overrides Function GetTitanEnhancedTagDescription() As String
        If m_isSkipped Then Return String.Empty
        Dim sVal As StringBuilder
        sVal = New StringBuilder(100)
        Dim tagDescription As String
        For Each item As MIDEVIOOption In m_options.EnabledOptions.Where(Function(enabledItem) enabledItem.IsSelected)
            If Not String.Equals(item.Setting, "None", StringComparison.OrdinalIgnoreCase) Then
                tagDescription = Trim(item.TagDescription)
                ' The tag text falls back to the full description. Empty texts are skipped so
                ' no double spaces appear.
                If String.IsNullOrEmpty(tagDescription) Then
                    tagDescription = Trim(item.FullDescription)
                End If
                If Not String.IsNullOrEmpty(tagDescription) Then
                    sVal.Append(tagDescription)
                    sVal.Append(" "c)
                End If
            End If
        Next

        'cannot use ToString with stringbuilder objects
        Return Trim(sVal.ToString())
    End Function
    Public Overrides Function GetTitanEnhancedCustomerDescription() As String
        Return String.Empty
    End Function

    Public Overrides ReadOnly Property FormattedValue() As String
        Get
            ' When a raw value is held because there were no options, it is shown as it is.
            If m_currentValue IsNot Nothing Then Return m_currentValue.Value Else Return MyBase.FormattedValue
        End Get
    End Property

    ''' <summary>
    ''' Removes a possible value
    ''' </summary>
    ''' <param name="value">value of the AttributeValue to unset</param>
    ''' <param name="operatorType">operatorType of the AttributeValue to unset</param>
    ''' <param name="valueSetByType">SetByType of the AttributeValue to unset</param>
    ''' <param name="precedenceType">Precedence Type of the AttributeValue to unset</param>
    ''' <param name="sourceDescription">Description of the source, if the SetByType was a Rule, LineItem, or Entity</param>
    Public Overrides Sub UnSetValue(value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                    precedenceType As PrecedenceTypes, sourceDescription As String)

        ' this is 40 % of extreme user traffic, so bypass the special stuff for now however
        m_possibleValues.UnSetValue(value, operatorType, valueSetByType, precedenceType, String.Empty)

        ' A child is named as the parent name, "-", and the option value.
        Dim attrName As String = String.Concat(Name, "-", value)
        If m_parent.MIDEVIOAttributes.Contains(attrName) Then
            m_parent.MIDEVIOAttributes.Remove(attrName)
        End If

    End Sub

    Protected Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
        MyBase.ProcessAttributeSpecific(runNonAttributeProcessing)

        If m_possibleValues.Count > 0 Then
            'If there is any other unprocessed PossibleValue in the list set the option with the same setcode value,
            'so that it reflects those values
            Dim closestMatch As AttributeValue = m_possibleValues(0)
            SetValues(closestMatch.Value, closestMatch.OperatorType, closestMatch.ValueSetByType, closestMatch.PrecedenceType, closestMatch.SourceDescription)
        End If
    End Sub

#End Region

End Class
