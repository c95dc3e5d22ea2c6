' Describes one system driver row: generic and sub-generic names, a location, sequence numbers, a
' default response, attribute lists, a mandatory flag and rule codes. The constructor splits the
' comma-separated rule code into an array once. IsValidForLineItem builds a mask list from the
' selection type and mask on first use and tests a line item with MaskMatches, following the same
' rules as PriceDriver. Every other member returns its constructor value.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.MaskTesting

Public Class SystemDriver
    Implements ISystemDriver

    Private m_genericName As String
    Private m_mullLocation As String
    Private m_sequenceNumber As Integer
    Private m_subGenericName As String
    Private m_defaultResponseString As String
    Private m_attributeList As String
    Private m_selectionType As String
    Private m_selectionMask As String
    Private m_mandatory As Boolean
    Private m_ruleCode As String
    Private m_locationSequence As Integer

    Private m_descriptionAttributeList As String

    ''' <summary>
    ''' Filled only in the constructor and never Nothing; it is an empty array when m_ruleCode is
    ''' empty or Nothing.
    ''' </summary>
    Private m_ruleCodes() As String

    ''' <summary>
    ''' Built on the first IsValidForLineItem call that has a non-empty selection mask, then reused.
    ''' </summary>
    Private m_masks As List(Of MaskBase) = Nothing

    Public Sub New(ByVal genericName As String,
                   ByVal mullLocation As String,
                   ByVal sequenceNumber As Integer,
                   ByVal subGenericName As String,
                   ByVal defaultResponseString As String,
                   ByVal attributeList As String,
                   ByVal selectionType As String,
                   ByVal selectionMask As String,
                   ByVal mandatory As Boolean,
                   ByVal ruleCode As String,
                   ByVal locationSeq As Integer,
                   ByVal descriptionAttributeList As String)
        m_genericName = genericName
        m_mullLocation = mullLocation
        m_sequenceNumber = sequenceNumber
        m_subGenericName = subGenericName
        m_defaultResponseString = defaultResponseString
        m_attributeList = attributeList
        m_selectionType = selectionType
        m_selectionMask = selectionMask
        m_mandatory = mandatory
        m_ruleCode = ruleCode
        m_locationSequence = locationSeq
        m_descriptionAttributeList = descriptionAttributeList

        If String.IsNullOrEmpty(m_ruleCode) Then
            m_ruleCodes = New String() {}
        Else
            ' Split keeps spaces and empty pieces: "R1,R2" gives two codes, "R1, R2" gives "R1"
            ' and " R2", and "R1,," gives "R1" plus two empty strings.
            m_ruleCodes = m_ruleCode.Split(","c)
        End If

    End Sub

    Public ReadOnly Property AttributeList() As String Implements ISystemDriver.AttributeList
        Get
            Return m_attributeList
        End Get
    End Property

    Public ReadOnly Property DefaultResponseString() As String Implements ISystemDriver.DefaultResponseString
        Get
            Return m_defaultResponseString
        End Get
    End Property

    Public ReadOnly Property DescriptionAttributeList As String Implements ISystemDriver.DescriptionAttributeList
        Get
            Return m_descriptionAttributeList
        End Get
    End Property

    Public ReadOnly Property GenericName() As String Implements ISystemDriver.GenericName
        Get
            Return m_genericName
        End Get
    End Property

    Public ReadOnly Property LocationSequence() As Integer Implements ISystemDriver.LocationSequence
        Get
            Return m_locationSequence
        End Get
    End Property

    Public ReadOnly Property Mandatory() As Boolean Implements ISystemDriver.Mandatory
        Get
            Return m_mandatory
        End Get
    End Property

    Public ReadOnly Property MullLocation() As String Implements ISystemDriver.MullLocation
        Get
            Return m_mullLocation
        End Get
    End Property

    Public ReadOnly Property RuleCode() As String Implements ISystemDriver.RuleCode
        Get
            Return m_ruleCode
        End Get
    End Property

    Public ReadOnly Property RuleCodes() As String() Implements ISystemDriver.RuleCodes
        Get
            ' Returns the same array instance on every read.
            Return m_ruleCodes
        End Get
    End Property

    Public ReadOnly Property SelectionMask() As String Implements ISystemDriver.SelectionMask
        Get
            Return m_selectionMask
        End Get
    End Property

    Public ReadOnly Property SelectionType() As String Implements ISystemDriver.SelectionType
        Get
            Return m_selectionType
        End Get
    End Property

    Public ReadOnly Property SequenceNumber() As Integer Implements ISystemDriver.SequenceNumber
        Get
            Return m_sequenceNumber
        End Get
    End Property

    Public ReadOnly Property SubGenericName() As String Implements ISystemDriver.SubGenericName
        Get
            Return m_subGenericName
        End Get
    End Property

    Public Function IsValidForLineItem(lineitem As ILineItem) As Boolean Implements ISystemDriver.IsValidForLineItem
        ' A missing line item is treated as valid.
        If (lineitem Is Nothing) Then Return True
        ' If GetMaskList returns Nothing, the build is tried again on the next call.
        If (m_masks Is Nothing) AndAlso (Not String.IsNullOrEmpty(m_selectionMask)) Then
            m_masks = GetMaskList(m_selectionType, m_selectionMask)
        End If
        ' A blank or whitespace-only mask means valid for every line item, and a non-blank mask
        ' that produced no masks means valid for none. Example: a selection mask of "" returns
        ' True without ever calling GetMaskList.
        If (m_masks Is Nothing) OrElse (m_masks.Count = 0) Then Return String.IsNullOrWhiteSpace(m_selectionMask)
        Return MaskMatches(lineitem, m_masks)
    End Function

End Class
