''' <summary>
''' Holds one attribute setting row for a generic item as read-only values fixed at construction.
''' The display texts (Setting, SetFDesc, SetSDesc) are not stored. Each read resolves its Lx id
''' through the data manager held by the object.
''' </summary>
Public Class JAttrLineData

#Region "Member Variables"
    ''' <summary>
    ''' Kept only to turn Lx ids into text when a text property is read, so it must not be Nothing
    ''' if those properties are used.
    ''' </summary>
    Private m_dataManager As DataManagerBase
    Private m_genericItemNo As String
    Private m_attrNo As Integer
    Private m_seqNo As Integer
    Private m_setCode As String
    Private m_settingLxId As Integer
    Private m_setFDescLxId As Integer
    Private m_setSDescLxId As Integer
    Private m_active As Boolean
    Private m_exclType As String
    Private m_exclMask As String
    Private m_valEntity As String
    Private m_exclCmnt As String
    Private m_midevioGraphic As String
    Private m_midevioVisible As Boolean
    Private m_titanVisible As Boolean
    Private m_dependentAttributes As String
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every property is read-only, and no member changes the fields after the constructor, so an
    ''' instance never changes once built.
    ''' </summary>
    Public ReadOnly Property GenericItemNo As String
        Get
            Return m_genericItemNo
        End Get
    End Property

    Public ReadOnly Property AttrNo As Integer
        Get
            Return m_attrNo
        End Get
    End Property

    Public ReadOnly Property SeqNo As Integer
        Get
            Return m_seqNo
        End Get
    End Property

    Public ReadOnly Property SetCode As String
        Get
            Return m_setCode
        End Get
    End Property

    ''' <summary>
    ''' The raw id behind Setting, for callers that need the key rather than the resolved text.
    ''' </summary>
    Public ReadOnly Property SettingLxId As Integer
        Get
            Return m_settingLxId
        End Get
    End Property

    ''' <summary>
    ''' Calls GetStringForLxId on every read with no caching, so the text reflects the data manager
    ''' at read time, not at construction.
    ''' </summary>
    Public ReadOnly Property Setting As String
        Get
            Return m_dataManager.GetStringForLxId(m_settingLxId)
        End Get
    End Property

    ''' <summary>
    ''' Each description comes as a pair: the id property returns the stored number and the text
    ''' property resolves it, as in SetFDesc below.
    ''' </summary>
    Public ReadOnly Property SetFDescLxId As Integer
        Get
            Return m_setFDescLxId
        End Get
    End Property

    Public ReadOnly Property SetFDesc As String
        Get
            Return m_dataManager.GetStringForLxId(m_setFDescLxId)
        End Get
    End Property

    Public ReadOnly Property SetSDescLxId As Integer
        Get
            Return m_setSDescLxId
        End Get
    End Property

    ''' <summary>
    ''' Resolved the same way as Setting, from the stored short-description id.
    ''' </summary>
    Public ReadOnly Property SetSDesc As String
        Get
            Return m_dataManager.GetStringForLxId(m_setSDescLxId)
        End Get
    End Property

    Public ReadOnly Property Active As Boolean
        Get
            Return m_active
        End Get
    End Property

    Public ReadOnly Property ExclType As String
        Get
            Return m_exclType
        End Get
    End Property

    Public ReadOnly Property ExclMask As String
        Get
            Return m_exclMask
        End Get
    End Property

    Public ReadOnly Property ValEntity As String
        Get
            Return m_valEntity
        End Get
    End Property

    Public ReadOnly Property ExclCmnt As String
        Get
            Return m_exclCmnt
        End Get
    End Property

    Public ReadOnly Property MidevioGraphic As String
        Get
            Return m_midevioGraphic
        End Get
    End Property

    Public ReadOnly Property MidevioVisible As Boolean
        Get
            Return m_midevioVisible
        End Get
    End Property

    Public ReadOnly Property DependentAttributes As String
        Get
            Return m_dependentAttributes
        End Get
    End Property
#End Region

#Region "Constructrors"
    ''' <summary>
    ''' Arguments are copied one for one in position order. Several neighbours share a type (three
    ''' Integer Lx ids, several Strings, three Booleans), so swapping two of them still compiles but
    ''' silently mixes up the fields.
    ''' </summary>
    Public Sub New(ByVal dataManager As DataManagerBase, ByVal genericItemNo As String, ByVal attrNo As Integer, ByVal seqNo As Integer, ByVal setCode As String, ByVal settingLxId As Integer, ByVal setFDescLxId As Integer, ByVal setSDescLxId As Integer,
                   ByVal active As Boolean, ByVal exclType As String, ByVal exclMask As String, ByVal valEntity As String, ByVal exclCmnt As String, ByVal midevioGraphic As String, ByVal midevioVisible As Boolean, ByVal titanVisible As Boolean,
                   ByVal dependentAttributes As String)
        ' Stored first because the text properties depend on it, not on any of the copied values.
        m_dataManager = dataManager

        m_genericItemNo = genericItemNo
        m_attrNo = attrNo
        m_seqNo = seqNo
        m_setCode = setCode
        m_settingLxId = settingLxId
        m_setFDescLxId = setFDescLxId
        m_setSDescLxId = setSDescLxId
        m_active = active
        m_exclType = exclType
        m_exclMask = exclMask
        m_valEntity = valEntity
        m_exclCmnt = exclCmnt
        m_midevioGraphic = midevioGraphic
        m_midevioVisible = midevioVisible
        m_titanVisible = titanVisible
        m_dependentAttributes = dependentAttributes
    End Sub
#End Region

End Class
