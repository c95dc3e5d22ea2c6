''' <summary>
''' <para>Represents an <c>Options.PickListID</c> in the shopping cart JSON.</para>
''' </summary>
Public Class PickOptionListHeader
    Implements EltaVex.QuickQuote.Interfaces.Model.IPickOptionListHeader

    Private m_exclusionFormula As String = String.Empty
    Private m_exclusionMask As String = String.Empty
    Private m_exclusionType As String = String.Empty
    ''' <summary>
    ''' Parsed masks built from m_exclusionMask and m_exclusionType. CheckIfExcluded creates them on
    ''' first need and reuses them afterwards.
    ''' </summary>
    Private m_exclusionMasks As List(Of EltaVex.QuickQuote.MaskTesting.MaskBase) = Nothing

    ''' <summary>
    ''' m_exclusionFormula is only stored and returned; CheckIfExcluded tests the masks alone.
    ''' </summary>
    Public Sub New(exclusionFormula As String, exclusionMask As String, exclusionType As String)
        m_exclusionFormula = exclusionFormula
        m_exclusionMask = exclusionMask
        m_exclusionType = exclusionType

    End Sub


    ' -----------------------------------------------------------------------------
    ' Properties
    ' -----------------------------------------------------------------------------

    ''' <summary>
    ''' <para>EF column binding to <c>PickOptionsHeader.ExclFormula</c>.</para>
    ''' </summary>
    Public ReadOnly Property ExclusionFormula As String Implements Interfaces.Model.IPickOptionListHeader.ExclusionFormula
        Get
            Return m_exclusionFormula
        End Get
    End Property

    Public ReadOnly Property ExclusionMask As String Implements Interfaces.Model.IPickOptionListHeader.ExclusionMask
        Get
            Return m_exclusionMask
        End Get
    End Property

    Public ReadOnly Property ExclusionType As String Implements Interfaces.Model.IPickOptionListHeader.ExclusionType
        Get
            Return m_exclusionType
        End Get
    End Property


    ' -----------------------------------------------------------------------------
    ' Methods
    ' -----------------------------------------------------------------------------

    Public Function CheckIfExcluded(lineitem As Interfaces.Attributer.ILineItem, ByRef excludingType As String, ByRef excludingMask As String) As Boolean Implements Interfaces.Model.IPickOptionListHeader.CheckIfExcluded
        ' A Nothing line item is never excluded. The ByRef outputs are not reset on this or the
        ' next early return, so callers should pass them already initialized.
        If lineitem Is Nothing Then
            Return False
        End If

        ' Parses once. An empty result is cached, and a Nothing result is retried on the next
        ' call.
        If m_exclusionMasks Is Nothing _
            AndAlso Not String.IsNullOrEmpty(m_exclusionMask) Then
            m_exclusionMasks = MaskTestFunctions.GetMaskList(m_exclusionType, m_exclusionMask)
        End If

        ' No parsed masks means nothing to exclude, whatever the mask text was. Blank text and
        ' text that parses to no masks both give False.
        If m_exclusionMasks Is Nothing OrElse m_exclusionMasks.Count = 0 Then
            Return False
        End If

        ' With masks present, MaskMatches decides, and it receives the ByRef outputs so it can
        ' report through them.
        Return MaskTestFunctions.MaskMatches(lineitem, m_exclusionMasks, excludingType, excludingMask)
    End Function

End Class
