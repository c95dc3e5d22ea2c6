Imports EltaVex.QuickQuote.ComparisonClasses
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.MaskTesting

''' <summary>
''' Contains the information for an individual standard value
''' </summary>
Friend Class StandardValue
    Implements IStandardValue, IComparable(Of StandardValue)

    ''' <summary>
    ''' One comparer is shared by all instances and used by CompareTo to order items by
    ''' ValueText, ignoring case.
    ''' </summary>
    Private Shared m_comparer As New ComparisonClasses.StringComparer(True, StringComparison.OrdinalIgnoreCase, True)

    Private m_value As Double = 0
    Private m_valueText As String = String.Empty
    Private m_valueToDisplay As String = String.Empty
    Private m_source As String = String.Empty

    Private m_maskType As String = String.Empty
    Private m_maskText As String = String.Empty
    Private m_masks As List(Of MaskBase) = Nothing

    ''' <summary>
    ''' Built without mask type or text, so Masks stays Nothing for this value.
    ''' </summary>
    Public Sub New(ByVal value As Double, ByVal valueText As String, ByVal valueToDisplay As String, ByVal source As String)
        Me.New(value, valueText, valueToDisplay, source, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Value and ValueText are stored as given. Nothing here checks that they agree.
    ''' </summary>
    Public Sub New(ByVal value As Double, ByVal valueText As String, ByVal valueToDisplay As String, ByVal source As String, ByVal maskType As String, ByVal maskText As String)
        m_value = value
        m_valueText = valueText
        m_valueToDisplay = valueToDisplay
        m_source = source
        m_maskType = maskType
        m_maskText = maskText
    End Sub

    Public ReadOnly Property MaskType As String
        Get
            Return m_maskType
        End Get
    End Property

    Public ReadOnly Property MaskText As String
        Get
            Return m_maskText
        End Get
    End Property

    Public ReadOnly Property Masks As List(Of MaskBase)
        Get
            ' The mask list is built on first read and then reused. With empty mask text this
            ' returns Nothing rather than an empty list, so callers must check for Nothing.
            If m_masks Is Nothing _
                    AndAlso Not String.IsNullOrEmpty(m_maskText) Then
                m_masks = MaskTestFunctions.GetMaskList(m_maskType, m_maskText)
            End If
            Return m_masks
        End Get
    End Property

    ''' <summary>
    ''' Source shows how the value is arrived at, including info such as rule id or record id and table name
    ''' </summary>
    Public ReadOnly Property Source As String Implements IStandardValue.Source
        Get
            Return m_source
        End Get
    End Property

    ''' <summary>
    ''' The double value for this standard value (if any)
    ''' </summary>
    ''' <remarks>This is the value that the user selects, and which will be stored 
    ''' when the user submits the order.  Usually this is just a straight copy of the 
    ''' ValueText field, except when the ValueText is not the expected format.</remarks>
    Public ReadOnly Property Value As Double Implements IStandardValue.Value
        Get
            Return m_value
        End Get
    End Property

    ''' <summary>
    ''' This is the string that tells how the value is arrived at.   It is sometimes the same as the 
    ''' Value, sometimes a part of the Value or sometimes some very different text
    ''' </summary>
    ''' <remarks>This represents the "raw" value as defined in the tables and is usually textual</remarks>
    Public ReadOnly Property ValueText As String Implements IStandardValue.ValueText
        Get
            Return m_valueText
        End Get
    End Property

    ''' <summary>
    ''' The value to show on the UI
    ''' </summary>
    ''' <remarks>Often this works the same as the ValueText, but sometimes the value is
    ''' more apt to be confusing and requires additional information for the user</remarks>
    Public ReadOnly Property ValueToDisplay As String Implements IStandardValue.ValueToDisplay
        Get
            Return m_valueToDisplay
        End Get
    End Property

    ''' <summary>
    ''' Compare this object with another of its type and see if it is equal, less or greater
    ''' </summary>
    ''' <param name="other">An object of the same type as the current object</param>
    Public Function CompareTo(ByVal other As StandardValue) As Integer Implements IComparable(Of StandardValue).CompareTo

        ' A missing other item, or one with empty ValueText, makes this item sort after it.
        ' Two items that both have empty ValueText compare as equal.
        If other Is Nothing Then Return 1
        If String.IsNullOrEmpty(other.ValueText) Then Return If(String.IsNullOrEmpty(m_valueText), 0, 1)
        Return m_comparer.Compare(m_valueText, other.ValueText)

    End Function

End Class
