''' <summary>
''' Holds one read-only row of three match attributes, a grid bar value, a label number, the
''' ShgcAa/ShgcBb and VltAa/VltBb pairs, and a mask list with its mask type and label type, all set
''' by the constructor. Its one behavior is IsValidForLineItem. On first use it parses m_maskList
''' with m_maskType through MaskTestFunctions.GetMaskList and caches the result in m_masks. It then
''' hands the line item and those masks to MaskTestFunctions.MaskMatches, so callers can narrow a
''' set of rows to those that fit one line item.
''' </summary>
Public Class JShgcVlt
    Implements EltaVex.QuickQuote.Interfaces.Model.IJShgcVlt
    Private m_matchAttr1 As String
    Private m_matchAttr2 As String
    Private m_matchAttr3 As String
    Private m_gridBarAttr As Double
    Private m_labelNumber As Int32
    Private m_shgcAa As Double
    Private m_shgcBb As Double
    Private m_vltAa As Double
    Private m_vltBb As Double
    Private m_maskList As String
    Private m_maskType As String
    Private m_labelType As String
    ''' <summary>
    ''' Parsed form of m_maskList, built lazily by IsValidForLineItem. It stays Nothing until the
    ''' first call that has a non-null line item and a non-empty mask list.
    ''' </summary>
    Private m_masks As List(Of EltaVex.QuickQuote.MaskTesting.MaskBase) = Nothing

    Sub New(matchAttr1 As String, matchAttr2 As String, matchAttr3 As String, gridBarAttr As Double, labelNumber As Int32, shgcAa As Double, shgcBb As Double, vltAa As Double, vltBb As Double, maskList As String, maskType As String, labelType As String)
        m_matchAttr1 = matchAttr1
        m_matchAttr2 = matchAttr2
        m_matchAttr3 = matchAttr3
        m_gridBarAttr = gridBarAttr
        m_labelNumber = labelNumber
        m_shgcAa = shgcAa
        m_shgcBb = shgcBb
        m_vltAa = vltAa
        m_vltBb = vltBb
        m_maskList = maskList
        m_maskType = maskType
        m_labelType = labelType
    End Sub
    Public ReadOnly Property MatchAttr1 As String Implements Interfaces.Model.IJShgcVlt.MatchAttr1
        Get
            Return m_matchAttr1
        End Get
    End Property

    Public ReadOnly Property MatchAttr2 As String Implements Interfaces.Model.IJShgcVlt.MatchAttr2
        Get
            Return m_matchAttr2
        End Get
    End Property

    Public ReadOnly Property MatchAttr3 As String Implements Interfaces.Model.IJShgcVlt.MatchAttr3
        Get
            Return m_matchAttr3
        End Get
    End Property

    Public ReadOnly Property GridBarAttr As Double Implements Interfaces.Model.IJShgcVlt.GridBarAttr
        Get
            Return m_gridBarAttr
        End Get
    End Property

    Public ReadOnly Property LabelNumber As Int32 Implements Interfaces.Model.IJShgcVlt.LabelNumber
        Get
            Return m_labelNumber
        End Get
    End Property

    Public ReadOnly Property ShgcAa As Double Implements Interfaces.Model.IJShgcVlt.ShgcAa
        Get
            Return m_shgcAa
        End Get
    End Property

    Public ReadOnly Property ShgcBb As Double Implements Interfaces.Model.IJShgcVlt.ShgcBb
        Get
            Return m_shgcBb
        End Get
    End Property

    Public ReadOnly Property VltAa As Double Implements Interfaces.Model.IJShgcVlt.VltAa
        Get
            Return m_vltAa
        End Get
    End Property

    Public ReadOnly Property VltBb As Double Implements Interfaces.Model.IJShgcVlt.VltBb
        Get
            Return m_vltBb
        End Get
    End Property

    Public ReadOnly Property MaskList As String Implements Interfaces.Model.IJShgcVlt.MaskList
        Get
            Return m_maskList
        End Get
    End Property

    Public ReadOnly Property MaskType As String Implements Interfaces.Model.IJShgcVlt.MaskType
        Get
            Return m_maskType
        End Get
    End Property

    Public ReadOnly Property LabelType As String Implements Interfaces.Model.IJShgcVlt.LabelType
        Get
            Return m_labelType
        End Get
    End Property

    Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.IJShgcVlt.IsValidForLineItem
        ' A Nothing line item returns True before any parsing, so no masks are built on this path.
        If lineitem Is Nothing Then
            ' there is no client so everything is valid
            Return True
        End If

        ' Parses only once, and later calls reuse m_masks. If GetMaskList returns Nothing, m_masks
        ' stays Nothing and the parse is tried again on the next call; an empty list is cached and
        ' not retried.
        If m_masks Is Nothing _
            AndAlso Not String.IsNullOrEmpty(m_maskList) Then
            m_masks = MaskTestFunctions.GetMaskList(m_maskType, m_maskList)
        End If

        ' With no usable masks, blank mask text fits every line item and non-blank text that
        ' parsed to nothing fits none. Example: "" gives True; "   " is still passed to
        ' GetMaskList, and if nothing comes back the result is True.
        If m_masks Is Nothing OrElse m_masks.Count = 0 Then
            Return String.IsNullOrWhiteSpace(m_maskList)
        End If

        Return MaskTestFunctions.MaskMatches(lineitem, m_masks)
    End Function

End Class
