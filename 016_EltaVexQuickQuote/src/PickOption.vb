''' <summary>
''' <para>Represents any number or row(s) in the <c>PickOptions</c> table in the database.</para>
''' </summary>
Public Class PickOption
    Implements EltaVex.QuickQuote.Interfaces.Model.IPickOption

    ''' <summary>
    ''' Used only by the Setting property, to turn m_settingLxId into text. It must be non-null
    ''' before Setting is first read, or that read throws NullReferenceException.
    ''' </summary>
    Private m_dataManager As Interfaces.ProductCatalogs.IDataManager = Nothing

    ''' <summary>
    ''' The constructor does not set this; it holds String.Empty until Setting fills it from the
    ''' data manager.
    ''' </summary>
    Private m_setting As String = String.Empty
    Private m_active As Boolean
    ''' <summary>
    ''' The LxId fields hold numeric ids, not text. Only m_settingLxId is resolved to a string,
    ''' through Setting.
    ''' </summary>
    Private m_briefDescriptionLxId As Integer
    Private m_midevioGraphic As String
    Private m_midevioVisible As Boolean
    Private m_exclusionComment As String
    Private m_exclusionMask As String
    Private m_exclusionType As String
    Private m_fullDescriptionLxId As Integer
    ''' <summary>
    ''' This class never sorts by it; ordering is up to whatever reads SequenceNumber.
    ''' </summary>
    Private m_sequenceNumber As Integer
    Private m_setCode As String
    Private m_settingLxId As Integer
    Private m_shortDescriptionLxId As Integer
    Private m_tagDescriptionLxId As Integer
    ''' <summary>
    ''' Plain flags copied from the row. IsValidForLineItem does not consult m_active,
    ''' m_midevioVisible or m_titanVisible.
    ''' </summary>
    Private m_titanVisible As Boolean
    ''' <summary>
    ''' Stored and returned as one string; nothing in this class splits it or matches it against an
    ''' entity.
    ''' </summary>
    Private m_validEntities As String
    ''' <summary>
    ''' Tells Setting whether m_setting has been looked up yet. A flag is used instead of testing
    ''' m_setting, so an empty or Nothing lookup result is cached too and not fetched again.
    ''' </summary>
    Private m_settingXlatted As Boolean = False
    ''' <summary>
    ''' Parsed form of the exclusion mask text, filled lazily by IsValidForLineItem.
    ''' </summary>
    Private m_exclusionMasks As List(Of EltaVex.QuickQuote.MaskTesting.MaskBase) = Nothing


    ''' <summary>
    ''' <para>( INTERNAL USE ONLY ) Creates a simple wrapper around the <c>PickOptions</c> row.</para>
    ''' </summary>
    Public Sub New(dataManager As Interfaces.ProductCatalogs.IDataManager, active As Boolean, briefDescriptionLxId As Integer, midevioGraphic As String, midevioVisible As Boolean, exclusionComment As String, exclusionMask As String, exclusionType As String, fullDescriptionLxId As Integer, sequenceNumber As Integer, setCode As String, settingLxId As Integer, shortDescriptionLxId As Integer, tagDescriptionLxId As Integer, titanVisible As Boolean, validEntities As String)
        ' Stores the arguments as given. The data manager reference is kept for later lazy lookups
        ' rather than used here, so construction does no data access.
        Me.m_dataManager = dataManager
        Me.m_active = active
        Me.m_briefDescriptionLxId = briefDescriptionLxId
        Me.m_midevioGraphic = midevioGraphic
        Me.m_midevioVisible = midevioVisible
        Me.m_exclusionComment = exclusionComment
        Me.m_exclusionMask = exclusionMask
        Me.m_exclusionType = exclusionType
        Me.m_fullDescriptionLxId = fullDescriptionLxId
        Me.m_sequenceNumber = sequenceNumber
        Me.m_setCode = setCode
        Me.m_settingLxId = settingLxId
        Me.m_shortDescriptionLxId = shortDescriptionLxId
        Me.m_tagDescriptionLxId = tagDescriptionLxId
        Me.m_titanVisible = titanVisible
        Me.m_validEntities = validEntities
    End Sub


    ' -----------------------------------------------------------------------------
    ' Properties
    ' -----------------------------------------------------------------------------

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.Active</c>.</para>
    ''' </summary>
    Public ReadOnly Property Active As Boolean Implements Interfaces.Model.IPickOption.Active
        Get
            Return m_active
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.BriefDescrLxId</c>.</para>
    ''' </summary>
    Public ReadOnly Property BriefDescriptionLxId As Integer Implements Interfaces.Model.IPickOption.BriefDescriptionLxId
        Get
            Return m_briefDescriptionLxId
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.MidevioGraphic</c>.</para>
    ''' </summary>
    Public ReadOnly Property MidevioGraphic As String Implements Interfaces.Model.IPickOption.MidevioGraphic
        Get
            Return m_midevioGraphic
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.MidevioVisible</c>.</para>
    ''' </summary>
    Public ReadOnly Property MidevioVisible As Boolean Implements Interfaces.Model.IPickOption.MidevioVisible
        Get
            Return m_midevioVisible
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.ExclComment</c>.</para>
    ''' </summary>
    Public ReadOnly Property ExclusionComment As String Implements Interfaces.Model.IPickOption.ExclusionComment
        Get
            Return m_exclusionComment
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.ExclMask</c>.</para>
    ''' </summary>
    Public ReadOnly Property ExclusionMask As String Implements Interfaces.Model.IPickOption.ExclusionMask
        Get
            Return m_exclusionMask
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.ExclType</c>.</para>
    ''' </summary>
    Public ReadOnly Property ExclusionType As String Implements Interfaces.Model.IPickOption.ExclusionType
        Get
            Return m_exclusionType
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.FullDescrLxId</c>.</para>
    ''' </summary>
    Public ReadOnly Property FullDescriptionLxId As Integer Implements Interfaces.Model.IPickOption.FullDescriptionLxId
        Get
            Return m_fullDescriptionLxId
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.SeqNbr</c>.</para>
    ''' </summary>
    Public ReadOnly Property SequenceNumber As Integer Implements Interfaces.Model.IPickOption.SequenceNumber
        Get
            Return m_sequenceNumber
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.SetCode</c>.</para>
    ''' </summary>
    Public ReadOnly Property SetCode As String Implements Interfaces.Model.IPickOption.SetCode
        Get
            Return m_setCode
        End Get
    End Property

    ''' <summary>
    ''' <para>Represents the description for <c>SettingLxId</c>.</para>
    ''' </summary>
    Public ReadOnly Property Setting As String Implements Interfaces.Model.IPickOption.Setting
        Get
            ' The first read does the lookup through m_dataManager.GetStringForLxId and records
            ' it. Later reads return the stored value without calling the data manager, so reading
            ' Setting twice makes only one GetStringForLxId call.
            If Not m_settingXlatted Then
                m_setting = m_dataManager.GetStringForLxId(m_settingLxId)
                m_settingXlatted = True
            End If
            Return m_setting
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.SettingLxId</c>.</para>
    ''' </summary>
    Public ReadOnly Property SettingLxId As Integer Implements Interfaces.Model.IPickOption.SettingLxId
        Get
            Return m_settingLxId
        End Get
    End Property

    ''' <summary>
    ''' Unlike SettingLxId, this id has no matching text property; this class translates only
    ''' SettingLxId.
    ''' </summary>
    Public ReadOnly Property ShortDescriptionLxId As Integer Implements Interfaces.Model.IPickOption.ShortDescriptionLxId
        Get
            Return m_shortDescriptionLxId
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.TagDescrLxId</c>.</para>
    ''' </summary>
    Public ReadOnly Property TagDescriptionLxId As Integer Implements Interfaces.Model.IPickOption.TagDescriptionLxId
        Get
            Return m_tagDescriptionLxId
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.TitanVisible</c>.</para>
    ''' </summary>
    Public ReadOnly Property TitanVisible As Boolean Implements Interfaces.Model.IPickOption.TitanVisible
        Get
            Return m_titanVisible
        End Get
    End Property

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptions.ActiveEntities</c>.</para>
    ''' </summary>
    Public ReadOnly Property ValidEntities As String Implements Interfaces.Model.IPickOption.ValidEntities
        Get
            Return m_validEntities
        End Get
    End Property


    ' -----------------------------------------------------------------------------
    ' Methods
    ' -----------------------------------------------------------------------------

    Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.IPickOption.IsValidForLineItem
        ' The single-argument form calls the three-argument overload with throwaway locals and
        ' discards which type and mask it reports.
        Dim excludingType As String = String.Empty
        Dim excludingMask As String = String.Empty
        Return Me.IsValidForLineItem(lineitem, excludingType, excludingMask)
    End Function

    ''' <summary>
    ''' This overload also reports through excludingType and excludingMask. Mask parsing and caching
    ''' are shared with the single-argument form, since both end here.
    ''' </summary>
    Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem, ByRef excludingType As String, ByRef excludingMask As String) As Boolean Implements Interfaces.Model.IPickOption.IsValidForLineItem
        ' Both ByRef outputs are reset first, so a caller never sees values left from an earlier
        ' call, even on the early return for a Nothing line item.
        excludingType = String.Empty
        excludingMask = String.Empty
        ' No parsing happens on this path, so m_exclusionMasks stays as it was.
        If lineitem Is Nothing Then
            ' there is no client so everything is valid
            Return True
        End If

        ' Lazily parses the exclusion mask text with its type, only while m_exclusionMasks is
        ' Nothing and the text is non-empty. An empty parsed list is cached, while a Nothing
        ' result is retried on the next call.
        If m_exclusionMasks Is Nothing _
            AndAlso Not String.IsNullOrEmpty(m_exclusionMask) Then
            m_exclusionMasks = MaskTestFunctions.GetMaskList(m_exclusionType, m_exclusionMask)
        End If

        If m_exclusionMasks Is Nothing OrElse m_exclusionMasks.Count = 0 Then
            Return Not String.IsNullOrWhiteSpace(m_exclusionMask)
        End If

        ' excludingType and excludingMask go to MaskMatches ByRef, so whatever it writes there
        ' reaches the caller. If it writes nothing, they stay String.Empty from the reset above.
        Return MaskTestFunctions.MaskMatches(lineitem, m_exclusionMasks, excludingType, excludingMask)

    End Function

End Class
