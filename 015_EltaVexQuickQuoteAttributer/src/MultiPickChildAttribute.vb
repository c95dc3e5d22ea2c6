Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' Child entry of a multi-choice attribute. It has no catalog data of its own, so every
''' catalog-backed property returns a fixed value.
''' </summary>
Friend Class MultiPickChildAttribute
  Inherits AttributeBase

  Private ReadOnly m_name As String

  Protected Sub New(ByVal newParent As LineItem, ByVal oldItem As MultiPickChildAttribute)
    MyBase.New(newParent, oldItem)
    Me.m_name = oldItem.m_name
  End Sub

  Public Sub New(ByVal parent As LineItem, ByVal catalog As ICatalog, ByVal name As String)
    ' Nothing is passed as data, so members that read m_data must stay overridden here.
    MyBase.New(parent, catalog, Nothing)
    Me.m_name = name
  End Sub

  Public Overrides ReadOnly Property AttributeID() As Integer
    Get
      Return 999
    End Get
  End Property

  Public Overrides ReadOnly Property AttributeStringDefault() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property AttributeStringLength() As Integer
    Get
      Return 0
    End Get
  End Property

  Public Overrides ReadOnly Property AttributeType() As String
    Get
      Return "MC"
    End Get
  End Property

  Public Overrides ReadOnly Property AttributeTypeValue() As AttributeTypeValues
    Get
      Return AttributeTypeValues.MultiPickChildOption
    End Get
  End Property

  Public Overrides ReadOnly Property BackDescription() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property DescriptionSequence() As Integer
    Get
      Return -1
    End Get
  End Property

  Public Overrides ReadOnly Property MIDEVIOGroupName() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property MIDEVIOGroupNo() As Integer
    Get
      Return -1
    End Get
  End Property

  Public Overrides ReadOnly Property MIDEVIOGroupSeq() As Integer
    Get
      Return -1
    End Get
  End Property

  Public Overrides ReadOnly Property Factor() As Integer
    Get
      Return 0
    End Get
  End Property

  Public Overrides ReadOnly Property Format() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property MIDEVIOVisible() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property ExclusionMask() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property ExclusionType() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property FrontDescription() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property HiddenMask() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property HiddenType() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property IsActive() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property ValidEntities() As String
    Get
      Return "*"
    End Get
  End Property

  Public Overrides ReadOnly Property ValidGenerics() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides Function GetDescription() As String
    Return String.Empty
  End Function

  Public Overrides ReadOnly Property IsPublic() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsRequired() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property Name() As String
    Get
      Return m_name
    End Get
  End Property

  Public Overrides Function GetResponseStringFragment() As String
    If Not m_hasBeenSet OrElse String.IsNullOrEmpty(m_currentValue.Value) Then
      Return String.Empty
    Else
      ' The stored name is used because this class has no m_data.
      Return String.Format("{0}={1},", m_name, RemoveCommas(m_currentValue.Value))
    End If
  End Function

  Public Overrides Function TrySetValueSpecific(ByVal attrValue As AttributeValue) As Boolean
    ' The parent is told only when there is no previous value or the new value differs from it,
    ' ignoring case.
    If Me.m_previousValue Is Nothing OrElse Not String.Equals(Me.m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase) Then
      Me.m_parent.AddDirtyAttribute(Me)
    End If

    Me.Reset()

    m_currentValue = attrValue.Copy()
    m_hasBeenSet = True

    'The MultiPickChildOption doesn't have its own data for the name or list of options.
    'We have to parse out the parent name and child name.
    If m_name.Contains("-") Then
      ' The split is at the last hyphen. For example, "FRAME-COLOR-03" gives parent
      ' "FRAME-COLOR" and option "03".
      Dim parentName = m_name.Substring(0, m_name.LastIndexOf("-"))
      Dim childOptionCode = m_name.Substring(m_name.LastIndexOf("-") + 1, m_name.length - (m_name.LastIndexOf("-") + 1))

      'This is the parent attribute
      Dim parentAttr = Me.m_parent.MIDEVIOAttributes.Item(parentName)

      ' The value is already stored and marked dirty when this returns False.
      If parentAttr Is Nothing Then
        Return False
      End If

      'This is this attribute's option, the one we're setting.
      Dim option1 = parentAttr.Options.Item(childOptionCode)


      'Clear/reset any other valid multi-pick children, which are not affected by this MultiPick child.
      'I.e., none
      Dim allAttributes = Me.m_parent.MIDEVIOAttributes
      ' This branch runs only when this child's option Setting is "None" and the value is "YES",
      ' both ignoring case.
      If String.Equals(option1.Setting, "None", StringComparison.OrdinalIgnoreCase) _
        AndAlso String.Equals(m_currentValue.Value, "YES", StringComparison.OrdinalIgnoreCase) Then

        'There are two conditions that will occur when we've selected the 'NONE' option: 
        '(1) every OTHER multi-pick is set to NONE
        '(2) If there huge precedence lists, all the other multi-pick children are removed from the list of possible values

        'Let's take a look to see if we'll be in the first condition, which is the simplest.
        'This will occur if we're NOT at the top of any precedence lists.

        Dim othersResetToNone As Boolean = False

        Dim possibleValues = parentAttr.PossibleValues

        Dim attrHasPOST As Boolean = False

        If possibleValues IsNot Nothing Then
          attrHasPOST = DirectCast(possibleValues, IEnumerable(Of AttributeValue)).Any(Function(x) x.PrecedenceType = PrecedenceTypes.PrecedenceOnSaleType OrElse x.PrecedenceType = PrecedenceTypes.PrecedenceTrue)
        End If


        'For each of the multi-pick children (options of parent attr), reset them to the NONE option
        For Each opt In parentAttr.Options.Values

          ' The option being set keeps its own entry.
          If opt Is option1 Then
            'skip this one because it will be handled below
          ElseIf allAttributes.Item(opt.MultiPickAttributeName) IsNot Nothing Then

            Dim allAttributeValues = allAttributes.Item(opt.MultiPickAttributeName).PossibleValues

            ' A sibling entry with no possible values is removed outright, as in the Else branch
            ' below.
            If allAttributeValues IsNot Nothing AndAlso allAttributeValues.Count > 0 Then
              For Each possibleValue In allAttributeValues
                If possibleValue.OperatorType = OperatorTypes.DotP AndAlso DirectCast(possibleValues, IEnumerable(Of AttributeValue)).Any(Function(x) x.PrecedenceType = PrecedenceTypes.PrecedenceOnSaleType OrElse x.PrecedenceType = PrecedenceTypes.PrecedenceTrue) Then
                  attrHasPOST = True
                End If

                ' The sibling entry is removed when a value has a non-empty SourceDescription
                ' that does not contain "sysdrv", or when the sibling option is enabled.
                If Not String.IsNullOrEmpty(possibleValue.SourceDescription) AndAlso (Not possibleValue.SourceDescription.Contains("sysdrv") OrElse opt.IsEnabled) Then
                  allAttributes.Remove(opt.MultiPickAttributeName)
                ElseIf Not String.IsNullOrEmpty(possibleValue.SourceDescription) AndAlso (possibleValue.SourceDescription.Contains("DotP") AndAlso opt.IsEnabled) Then
                  allAttributes.Remove(opt.MultiPickAttributeName)
                End If
                'NOTE: selection happens in part, then removal

                If opt.IsSelected AndAlso (Not String.Equals(opt.Setting, "None", StringComparison.OrdinalIgnoreCase)) Then
                  othersResetToNone = True
                End If

              Next
            Else
              allAttributes.Remove(opt.MultiPickAttributeName)
            End If
          End If
        Next
        If othersResetToNone Then


          ' When such a sibling was selected, the entry of the first option whose Setting is
          ' "None" is removed as well.
          Dim opt1 As MIDEVIOOption = parentAttr.Options.FindOptionBySetting("None")

          If opt1 IsNot Nothing Then
            ' option 1 is none
            allAttributes.Remove(opt1.MultiPickAttributeName)

          End If
        End If


      Else
        'Else, the multi-pick child does not have to reset the others to NONE

        'Before getting into the heavy detail of setting the multi-pick children (options of the parent attribute) based on their precedence
        '  types, I'm currently going to focus on the case where the selected child option does not have POST and is NOT option 1 (NONE, etc).
        '  I felt at odds with the current prioritization of the three different condtions below and I'm concerned with causing any unforseen issues.
        '  Though I feel as a less risky option, I'll put in a quick validation that checks if the NONE option is present and clears it.
        '  We have not yet experienced the pervious issue regarding this.

        'Clear/reset OPTION 1 automatically
        Dim noneOpt As MIDEVIOOption = parentAttr.Options.FindOptionBySetting("None")
        ' Any set other than None=YES, including setting a child to "NO", removes the entry of
        ' the parent's "None" option. The checks below run only when the parent has no such
        ' option.
        If noneOpt IsNot Nothing Then
          allAttributes.Remove(noneOpt.MultiPickAttributeName)
        Else

          ' This is True when any option other than this child's is selected.
          Dim hasMPWithPOST As Boolean = parentAttr.Options.Values.Any(Function(ea) ea.IsSelected And ea.MultiPickAttributeName <> m_name)
          Dim possibleValuesForParentAttr As AttributeValueList = parentAttr.PossibleValues
          'If any possible values were pick possible values, then clear/reset the child-attr
          'Thoughts... we shouldn't need to look at all the possible values when we have a specific option code
          If allAttributes.Item(m_name) IsNot Nothing Then   'Only look to clear if it is "set"
            Dim possibleValuesForThisChild As List(Of AttributeValue) = allAttributes.Item(m_name).PossibleValues
            If possibleValuesForThisChild IsNot Nothing Then

              For Each aPossValParent As AttributeValue In possibleValuesForParentAttr
                If possibleValuesForThisChild.Any(Function(ea) ea.PrecedenceType = aPossValParent.PrecedenceType) Then
                  ' This child's entry is removed only when another option is selected and a
                  ' PrecedenceTrue value of the parent shares a precedence type with this
                  ' child's values.
                  If hasMPWithPOST AndAlso aPossValParent.PrecedenceType = PrecedenceTypes.PrecedenceTrue Then
                    allAttributes.Remove(m_name)
                  End If

                End If
              Next

            End If
          End If

        End If
      End If

      ' The result is True for any hyphenated name whose parent is found, whichever branch ran.
      Return True

    Else
      ' A name without a hyphen returns False, but the value stays stored.
      Return False
    End If
  End Function

  Public Overrides Sub CheckAttribute()
    ' This only marks the attribute as checked; validity is never computed for a child.
    HasBeenChecked = True
    'Multi-pick child-attributes must always stay invalid so that the parent can be shown in pre-selection mode.
  End Sub

  Protected Overrides Sub ResetSkippedAttribute()
    'Do nothing
  End Sub

  Protected Overrides Function CheckIfSkippable() As Boolean
    ' A child is always skippable.
    Return True
  End Function

  Public Overrides Function CheckIfExcludedByMask(ByRef maskTypeCausingExclusion As String, ByRef maskCausingExclusion As String) As Boolean
    ' The outputs are cleared so callers read empty strings; a child is never excluded or
    ' hidden.
    maskTypeCausingExclusion = String.Empty
    maskCausingExclusion = String.Empty
    Return False
  End Function

  Public Overrides Function CheckIfExcluded(ByRef excludedByMessage As String) As Boolean
    excludedByMessage = String.Empty
    Return False
  End Function

  Protected Overrides Function CheckIfHidden(ByRef hiddenByMaskType As String, ByRef hiddenByMask As String) As Boolean
    hiddenByMask = String.Empty
    hiddenByMaskType = String.Empty
    Return False
  End Function

  Public Overrides Function Copy(newParent As LineItem) As AttributeBase
    Try
      Return New MultiPickChildAttribute(newParent, Me)
    Catch ex As Exception
      Throw
    End Try
  End Function

  Public Overrides Function ContributesToTitanDescription() As Boolean
    Return False
  End Function

  Public Overrides Function CheckIfVisible() As Boolean
    'A multi-pick child-attribute is never visible because a single one does not determine the parent's value
    Return False
  End Function

  'This is necessary in the case where a subline-image-attribute is going to be replacing an attribute that
  '  is hidden.  This will tell the attr to combine all its descriptions regardless of its hidden status.
  Public Overrides ReadOnly Property SublineDescriptionFlag() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property SublineDescriptionFlagValue() As SublineAttributeDescriptionTypes
    Get
      Return SublineAttributeDescriptionTypes.NotSet
    End Get
  End Property

  Public Overrides ReadOnly Property TitanVisible As Boolean
    Get
      Return True
    End Get
  End Property
End Class
