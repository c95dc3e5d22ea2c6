Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

''' <summary>
''' One selectable value of a product attribute, backed by a catalog pick row. IsEnabled holds
''' only what the last SetIsEnabled or ForceEnabled call computed.
''' </summary>
Friend Class MIDEVIOOption
  Implements IOption


#Region "Private members"
  Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
  Private m_isEnabled As Boolean = False
  Private m_parent As AttributeBase = Nothing
  Private m_parentList As IPickOptionList = Nothing
  Private m_mpName As String = String.Empty
  Private m_isDisabledByMask As Boolean = False
  Private m_disablingMask As String = String.Empty
  Private m_disablingType As String = String.Empty

  Private m_data As IPickOption = Nothing

  Private m_isValidByAttrExclFormula As Boolean = True
  Private m_isDisabledByHeader As Boolean = False
  Private m_disablingHeaderMask As String = String.Empty
  Private m_disablingHeaderType As String = String.Empty
  Private m_setting As String

#End Region

#Region "Constructor"

  ''' <summary>
  ''' Shares the original's catalog row and pick list. The cached entity check is not copied, so
  ''' the copy re-evaluates entity validity against its new parent's line item on its first
  ''' SetIsEnabled.
  ''' </summary>
  Protected Sub New(newParent As AttributeBase, oldItem As MIDEVIOOption)
    m_parent = newParent
    m_parentList = oldItem.m_parentList
    m_data = oldItem.m_data

    m_isDisabledByHeader = oldItem.m_isDisabledByHeader
    m_disablingHeaderMask = oldItem.m_disablingHeaderMask
    m_disablingHeaderType = oldItem.m_disablingHeaderType
    m_isDisabledByMask = oldItem.m_isDisabledByMask
    m_disablingMask = oldItem.m_disablingMask
    m_disablingType = oldItem.m_disablingType
    m_isEnabled = oldItem.m_isEnabled
    m_isValidByAttrExclFormula = oldItem.m_isValidByAttrExclFormula
    m_mpName = oldItem.m_mpName
    m_setting = oldItem.m_setting
    m_fullDesc = oldItem.m_fullDesc
    m_shortDesc = oldItem.m_shortDesc
    m_briefDesc = oldItem.m_briefDesc
    m_tagDesc = oldItem.m_tagDesc
    m_seqNo = oldItem.m_seqNo
    m_isVisibleByOperatingMode = oldItem.m_isVisibleByOperatingMode

  End Sub

  ''' <summary>
  ''' Descriptions and setting text are resolved once here and stored. Later reads return these
  ''' stored strings.
  ''' </summary>
  Public Sub New(parent As AttributeBase, parentList As IPickOptionList, data As IPickOption)

    m_parent = parent
    m_parentList = parentList
    m_data = data

    If (parent IsNot Nothing) Then
      If (parent.AttributeTypeValue = AttributeTypeValues.MidevioMultiPick) Then
        ' A multi-pick option is tracked by a companion attribute, e.g. parent "GRIDS" with set
        ' code "N" gives "GRIDS-N".
        m_mpName = parent.Name & "-" & Me.m_data.SetCode
      End If
    End If

    Dim dm As IDataManager = m_parent.ParentLineItem.ProductCatalog.DataManager
    m_setting = dm.GetStringForLxId(Me.m_data.SettingLxId)
    m_fullDesc = dm.GetStringForLxId(Me.m_data.FullDescriptionLxId)
    m_shortDesc = dm.GetStringForLxId(Me.m_data.ShortDescriptionLxId)
    m_briefDesc = dm.GetStringForLxId(Me.m_data.BriefDescriptionLxId)
    m_tagDesc = dm.GetStringForLxId(Me.m_data.TagDescriptionLxId)
    dm = Nothing

    m_seqNo = Me.m_data.SequenceNumber


    ' DealerCenter and TakeOff use MidevioVisible. Every other operating mode uses TitanVisible.
    If (m_parent.ParentLineItem.Settings.OperatingMode = OperatingModes.DealerCenter OrElse
        m_parent.ParentLineItem.Settings.OperatingMode = OperatingModes.TakeOff) Then
      m_isVisibleByOperatingMode = Me.m_data.MidevioVisible
    Else
      m_isVisibleByOperatingMode = Me.m_data.TitanVisible
    End If

  End Sub

#End Region


  Public ReadOnly Property MultiPickAttributeName As String
    Get
      Return m_mpName
    End Get
  End Property

  ''' <summary>
  ''' True when:
  ''' 1. The pick code and set code has a match exclusion in t_excl_rule or that rule has a part number specified with no matching mask,
  ''' ... and -
  ''' 2. Either (a) a mask on the option (tr_pick_code.title.tr_pick_sets.excl_mask) that matches this line item OR 
  ''' <para>
  ''' (b) No such mask exists AND EITHER
  '''      i. No part number exists on any row for this pick code and set code OR
  '''      ii. A part number exists on any row for this pick code and set code AND has a matching exclusion mask value found in t_excl_rule
  '''      </para>
  ''' </summary>
  ''' <remarks>Note, this is the &quot;AttrExcl&quot; with formula method for excluding items.  It is used in the test portion of exclusions managed in the "validate" script.</remarks>
  Public Property IsValidByAttrExclFormula As Boolean Implements IOption.IsValidByAttrExclFormula
    Get
      Return m_isValidByAttrExclFormula
    End Get
    Set(value As Boolean)
      m_isValidByAttrExclFormula = value
    End Set
  End Property


  ''' <summary>
  ''' Used for pricing only.  This is for header removals and would be used in the SA script for LVL pricing levels.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property IsDisabledByHeader As Boolean
    Get
      Return m_isDisabledByHeader
    End Get
    Set(value As Boolean)
      m_isDisabledByHeader = value
    End Set
  End Property

  Public Property DisablingHeaderMask As String
    Get
      Return m_disablingHeaderMask
    End Get
    Set(value As String)
      m_disablingHeaderMask = value
    End Set
  End Property

  Public Property DisablingHeaderType As String
    Get
      Return m_disablingHeaderType
    End Get
    Set(value As String)
      m_disablingHeaderType = value
    End Set
  End Property

  ''' <summary>
  ''' Through IOption these are read-only. Only the class exposes setters.
  ''' </summary>
  Private ReadOnly Property IOption_IsDisabledByHeader As Boolean Implements IOption.IsDisabledByHeader
    Get
      Return m_isDisabledByHeader
    End Get
  End Property

  Private ReadOnly Property IOption_DisablingHeaderMask As String Implements IOption.DisablingHeaderMask
    Get
      Return m_disablingHeaderMask
    End Get
  End Property

  Public ReadOnly Property IsDisabledByMask As Boolean Implements IOption.IsDisabledByMask
    Get
      Return Me.m_isDisabledByMask
    End Get
  End Property

  Public ReadOnly Property DisablingMask() As String Implements IOption.DisablingMask
    Get
      Return Me.m_disablingMask
    End Get
  End Property


  Public ReadOnly Property Setting As String Implements IOption.Setting
    Get
      Return Me.m_setting
    End Get
  End Property

  Public ReadOnly Property IsEnabled As Boolean Implements IOption.IsEnabled
    Get
      Return m_isEnabled
    End Get
  End Property

#Region "IPickOptions"

  ''' <summary>
  ''' True when the there is no line beginning with this pick code and setcode that has a valid relationship
  ''' between entity and line item entity and has no exclusion mask value or
  ''' """""the line item has entity ALL at the pick value level""""".
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks>Not an excluded option.  Note, this is the "gb" method for excluding items per black book.  It is used for all ordinary exclusions in the "validate" script.</remarks>
  Public ReadOnly Property IsEntityExcluded As Boolean Implements IOption.IsEntityExcluded
    Get
      Try
        ' Recomputed on every read, unlike the cached entity check in SetIsEnabled. Errors are
        ' logged and rethrown.
        Return Not EltaVex.QuickQuote.ComparisonFunctions.IsEntityValid(m_data.ValidEntities, m_parent.ParentLineItem.EntityID)

      Catch ex As Exception
        m_logger.ErrorException("An unexpected error occurred.", ex)
        Throw
      End Try

    End Get
  End Property

  Public ReadOnly Property IsSelected As Boolean Implements IOption.IsSelected
    Get
      ' A multi-pick option is selected only when its companion attribute exists with value YES,
      ' compared case-insensitively. Other types compare the parent's response with the set
      ' code.
      Select Case m_parent.AttributeTypeValue
        Case AttributeTypeValues.MidevioMultiPick
          Dim mpAttr As AttributeBase = Nothing
          If Not m_parent.ParentLineItem.MIDEVIOAttributes.TryGetValue(Me.m_mpName, mpAttr) OrElse
             Not String.Equals(mpAttr.Value, "YES", StringComparison.OrdinalIgnoreCase) Then
            Return False
          End If
          Return True
        Case Else
          Return String.Equals(Me.m_parent.ResponseStringValue, Me.m_data.SetCode, StringComparison.OrdinalIgnoreCase)
      End Select
    End Get
  End Property

  Public ReadOnly Property SequenceNumber As Integer Implements IOption.SequenceNumber
    Get
      Return m_seqNo
    End Get
  End Property

  Public ReadOnly Property SetCode As String Implements IOption.SetCode
    Get
      Return Me.m_data.SetCode
    End Get
  End Property

  Public ReadOnly Property ExclType As String
    Get
      Return Me.m_data.ExclusionType
    End Get
  End Property

  Public ReadOnly Property ExclMask As String Implements IOption.ExclMask
    Get
      Return Me.m_data.ExclusionMask
    End Get
  End Property

  Public ReadOnly Property ValEntity As String Implements IOption.ValEntity
    Get
      Return Me.m_data.ValidEntities
    End Get
  End Property

  Public ReadOnly Property ParentAttribute As AttributeBase
    Get
      Return Me.m_parent
    End Get
  End Property

  Private ReadOnly Property IOption_ParentAttribute As Interfaces.Attributer.IAttribute Implements IOption.ParentAttribute
    Get
      Return Me.ParentAttribute
    End Get
  End Property

  Private m_fullDesc As String
  Public ReadOnly Property FullDescription As String
    Get
      Return m_fullDesc
    End Get
  End Property

  Private m_shortDesc As String
  Public ReadOnly Property ShortDescription As String Implements IOption.ShortDescription
    Get
      Return m_shortDesc
    End Get
  End Property

  Private m_briefDesc As String
  Public ReadOnly Property BriefDescription As String
    Get
      Return m_briefDesc
    End Get
  End Property

  Private m_tagDesc As String
  Public ReadOnly Property TagDescription As String
    Get
      Return m_tagDesc
    End Get
  End Property

  Public ReadOnly Property ExclComment As String
    Get
      Return Me.m_data.ExclusionComment
    End Get
  End Property

  Public ReadOnly Property Graphic As String Implements IOption.Graphic
    Get
      Return Me.m_data.MidevioGraphic
    End Get
  End Property

  Private m_seqNo As Integer

  Private m_isVisibleByOperatingMode As Boolean = False
  ''' <summary>
  ''' When False, indicates no entry in t_PickVisibleIPC for this pick value.  Used to hide options based on IPC.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property IsVisibleByOperatingMode As Boolean
    Get
      Return m_isVisibleByOperatingMode
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Some attribute addon code is not using the MIDEVIO determined enable/disabled value.  The only external place that
  ''' sets a value of true is so that "N" option is allowed to be pickable on Egress details Window and Door panel mats.
  ''' This code is partially implementing logic that has been present in eDetailsWindow since ~2005 and partially
  ''' in eDetailsDoor since around 2011-2014.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub ForceEnabled()
    ' Only the "N" option of a multi-pick attribute is affected. Any later SetIsEnabled call
    ' recomputes the flag and overrides this.
    If ParentAttribute.AttributeTypeValue = AttributeTypeValues.MidevioMultiPick AndAlso
       String.Equals(m_data.SetCode, "N", StringComparison.OrdinalIgnoreCase) Then
      m_isEnabled = True
    End If
  End Sub

  ''' <summary>
  ''' Should be an enabled pick.OR.No way to enable.
  ''' </summary>    
  Public Sub SetIsEnabled()

    'initialize variables
    If Not m_doneIsEnabled Then
      ' Entity validity is computed once per instance, so a later change to the line's EntityID
      ' is not picked up.
      m_isValidEntity = EltaVex.QuickQuote.ComparisonFunctions.IsEntityValid(m_data.ValidEntities, m_parent.ParentLineItem.EntityID)
      m_doneIsEnabled = True
    End If
    m_isEnabled = m_isValidEntity

    'specification + active 
    If (m_isEnabled) Then m_isEnabled = Me.m_data.Active
    If (m_isEnabled) Then m_isEnabled = m_isVisibleByOperatingMode
    If (m_isEnabled) Then m_isEnabled = Not IsDisabledByHeader
    If (m_isEnabled) Then m_isEnabled = Not m_isDisabledByMask
    If (m_isEnabled) Then m_isEnabled = IsValidByAttrExclFormula

    'CPM disabled
    If (m_isEnabled) Then
      ' Special-rule disabling applies only in DealerCenter and TakeOff modes.
      If (m_parent.ParentLineItem.Settings.OperatingMode = OperatingModes.DealerCenter OrElse
          m_parent.ParentLineItem.Settings.OperatingMode = OperatingModes.TakeOff) Then
        m_isEnabled = Not m_parent.ProductCatalog.SpecialRules.OptionIsDisabled(Me)
      End If
    End If

  End Sub

  Private m_doneIsEnabled As Boolean
  Private m_isValidEntity As Boolean

  Public Function Copy(newParent As AttributeBase) As MIDEVIOOption
    Return New MIDEVIOOption(newParent, Me)
  End Function

  ''' <summary>
  ''' Must run before SetIsEnabled for the mask result to affect IsEnabled.
  ''' </summary>
  Public Sub SetIsDisabledByMask()
    m_isDisabledByMask = m_data.IsValidForLineItem(m_parent.ParentLineItem, m_disablingType, m_disablingMask)
  End Sub

  Public ReadOnly Property PickCode As String Implements IOption.PickCode
    Get
      Return m_parentList.PickCode
    End Get
  End Property

End Class
