''' <summary>
''' Holds one pick-code setting row as read-only values set once by the constructor. It has the same
''' shape as the attribute line data but is keyed by pick code rather than generic item and
''' attribute number. It adds a third description id and exposes TitanVisible. Text properties
''' resolve their Lx ids through the stored data manager on each read.
''' </summary>
Public Class JAttrPickData

#Region "Member Variables"
    ''' <summary>
    ''' Used only by the four text properties, so it must not be Nothing if any of them is read.
    ''' </summary>
    Private m_dataManager As DataManagerBase
    Private m_pickCode As String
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
    ''' <summary>
    ''' A third description id, set from the last constructor argument.
    ''' </summary>
    Private m_setTDescLxId As Integer
#End Region


#Region "Property Definitions"
    ''' <summary>
    ''' The key for this row; unlike the attribute line data, there is no generic item or attribute
    ''' number.
    ''' </summary>
    Public ReadOnly Property PickCode As String
        Get
            Return m_pickCode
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

    Public ReadOnly Property SettingLxId As Integer
        Get
            Return m_settingLxId
        End Get
    End Property

    ''' <summary>
    ''' Looked up on every read with no caching, so repeated reads repeat the data manager call.
    ''' </summary>
    Public ReadOnly Property Setting As String
        Get
            Return m_dataManager.GetStringForLxId(m_settingLxId)
        End Get
    End Property

    Public ReadOnly Property SetFDescLxId As Integer
        Get
            Return m_setFDescLxId
        End Get
    End Property

    ''' <summary>
    ''' Same lookup as Setting, using the first description id.
    ''' </summary>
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
    ''' Same lookup using the second description id.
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

    ''' <summary>
    ''' Returns the dependent-attributes string exactly as passed to the constructor.
    ''' </summary>
    Public ReadOnly Property DependendAttributes As String
        Get
            Return m_dependentAttributes
        End Get
    End Property

    Public ReadOnly Property SetTDescLxId As Integer
        Get
            Return m_setTDescLxId
        End Get
    End Property

    ''' <summary>
    ''' Resolved from the third description id in the same way as the other text properties.
    ''' </summary>
    Public ReadOnly Property SetTDesc As String
        Get
            Return m_dataManager.GetStringForLxId(m_setTDescLxId)
        End Get
    End Property

    ''' <summary>
    ''' Passes through the constructor flag unchanged.
    ''' </summary>
    Public ReadOnly Property TitanVisible As Boolean
        Get
            Return m_titanVisible
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The parameter order differs from the attribute line data: there is no genericItemNo or
    ''' attrNo, and setTDescLxId comes last after dependentAttributes. Positional calls copied
    ''' between the two types will misassign values.
    ''' </summary>
    Public Sub New(ByVal dataManager As DataManagerBase, ByVal pickCode As String, ByVal seqNo As Integer, ByVal setCode As String, ByVal settingLxId As Integer, ByVal setFDescLxId As Integer, ByVal setSDescLxId As Integer,
                   ByVal active As Boolean, ByVal exclType As String, ByVal exclMask As String, ByVal valEntity As String, ByVal exclCmnt As String, ByVal midevioGraphic As String, ByVal midevioVisible As Boolean, ByVal titanVisible As Boolean,
                   ByVal dependentAttributes As String, ByVal setTDescLxId As Integer)
        ' Held for the lazy text lookups; every other field is a plain copy of its argument.
        m_dataManager = dataManager

        m_pickCode = pickCode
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
        m_setTDescLxId = setTDescLxId
    End Sub
#End Region

End Class
